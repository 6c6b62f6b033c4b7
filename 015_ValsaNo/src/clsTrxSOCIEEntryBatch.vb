' Builds the data side of a SOCIE batch-entry screen. It sets up lookup controls for period,
' group, entity, batch name and template source, and loads the matching templates into a grid with
' Progress, Status and Select columns. It also validates the screen and saves or reloads a named
' batch. The template source lookup drives the grid through its EntityCode value ("code|Yes" or
' "code|No") and its Etype, and it also supplies the source stored with each batch. gf_SaveRecord
' replaces a batch inside one transaction, and gf_RetrieveRecord reads it back, checks the saved
' templates and hides the rest.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError

''' <summary>
''' Adds overloads that take the form's controls by reference and work against the current GroupId
''' and UserGroupId.
''' </summary>
Public Class clsTrxSOCIEEntryBatch
    Inherits FMergeBusiness.clsData

    'Public variables
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

#Region "User Define Function"

    ''' <summary>
    ''' Initialize form
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblFromPeriod As Label, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                     ByRef cboSOCIETemptSource As DrateTix.FMerge_LookUp) As Boolean

        ' Holds the whole template-source query, including its ordering, which is assigned to
        ' SetQuerry in one piece.
        Dim strQuerry As String

        Try
            ' Captured before the label is filled so the label shows the same value the class
            ' keeps.
            pgTransactionYearType = TransactionYearType

            'Month
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            'Group code and description
            cboGroup.Text = ""
            ' Lists only entities of the current group flagged IsGroup, joined to M_Entity_Details
            ' for their description. The query is given to the lookup in separate SetQuerry,
            ' WhereClause and OrderBy parts.
            With cboGroup
                .ConnectionString = strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                "M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "

                ' Later code reads cboGroup.Text("Fin_Entity_Main_Code"), so that column must stay
                ' in the select list above.
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & GroupId & _
                               "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            'Entity Code and desription
            cboEntity.Text = ""

            ' Unlike the group lookup, there is no IsGroup filter here, so every entity of the
            ' group is listed, group entities included.
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code='" & GroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            'Batch Line
            cboBatch.Text = ""
            With cboBatch
                .ConnectionString = strConnection
                ' BatchName is aliased as Description so that ReturnValue can find it, and
                ' DISTINCT lists each name of the group once.
                .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_SOCIE_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & GroupId & "'"
                .ReturnValue = "Description"
            End With

            'SOCIE Temptemplate Source
            strQuerry = ";" & _
                "WITH tblTmp(Fin_Entity_Main_Code, Description, Etype, IsGroup) AS " & _
                "    ( " & _
                "        SELECT A.Fin_Entity_Main_Code, B.Description, 1 AS Etype, 'Yes' AS IsGroup " & _
                "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                "             A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                "        WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                "        UNION ALL " & _
                "        SELECT Fin_Entity_Main_Code, Description, 2 AS Etype, 'No' AS IsGroup " & _
                " FROM M_Entity_Main WITH (NOLOCK) " & _
                "        WHERE Group_Code = '" & GroupId & "' " & _
                "    ) " & _
                "SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|' + IsGroup AS EntityCode, " & _
                "IsGroup, Description, Etype " & _
                "FROM tblTmp" & _
                " ORDER BY EType, Description"

            ' The query's first part lists group entities as Etype 1 with 'Yes', and its second
            ' part lists every entity of the group as Etype 2 with 'No'. A group entity therefore
            ' appears twice, once in each part. EntityCode joins the code and the flag with '|',
            ' for example "15|Yes", which gf_FilteringDatagrid and gf_SaveRecord split.
            ' WhereClause and OrderBy are cleared because the filtering and ordering are already
            ' inside the query.
            With cboSOCIETemptSource
                .ConnectionString = strConnection
                .SetQuerry = strQuerry
                .WhereClause = ""
                .OrderBy = ""
                .ReturnValue = "Description"
            End With

            'Send query to details section when screen is load
            gf_FilteringDatagrid(cboSOCIETemptSource, dgvDetails)

        Catch ex As Exception
            ' Any failure while setting up the controls is passed to the shared error handler, and
            ' the form carries on.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Reads the chosen template source, fetches templates of the current group whose SubGroupCode
    ''' and EntityCode match exactly, rebinds the grid to them, and adds the Progress, Status and
    ''' Select columns. It is called on form load, and again by gf_RetrieveRecord after a batch has
    ''' set the source.
    ''' </summary>
    Public Function gf_FilteringDatagrid(ByRef cboSOCIETemptSource As DrateTix.FMerge_LookUp, _
                                         ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim dtsPopulateShow As New DataSet
        Dim chk As DataGridViewCheckBoxColumn
        Dim strSQLChk, sSplit() As String
        Dim sBUIC, sGroup As String
        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
        Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
        Try
            ' With no source chosen, both codes stay "0", so the grid shows only templates whose
            ' SubGroupCode and EntityCode are both null or 0.
            sGroup = "0"
            sBUIC = "0"

            If cboSOCIETemptSource.Text.Trim <> "" Then
                ' Element 0 is the entity code. The Yes/No part is not used here; Etype decides
                ' which filter the code goes into.
                sSplit = cboSOCIETemptSource.Text("EntityCode").Split("|")
                ' Etype 1 rows come from the group part of the lookup query, so the code filters
                ' SubGroupCode. For example, "15|No" with Etype 2 gives sGroup "0" and sBUIC "15",
                ' which selects templates set for entity 15 only.
                If cboSOCIETemptSource.Text("Etype") = "1" Then
                    'Group
                    sGroup = sSplit(0)
                    sBUIC = "0"
                Else
                    'Entity
                    sGroup = "0"
                    sBUIC = sSplit(0)
                End If
            End If


            ' The LEFT JOINs keep templates that have no subgroup or entity. D is reached through
            ' E to give the subgroup description, and F gives the entity description, or '-' when
            ' there is none. ISNULL on the columns lets the 0 parameters match null codes.
            strSQLChk = "SELECT Fin_SOCIE_Template_Code, ISNULL(A.SubGroupCode,0) AS SubGroupCode, ISNULL(A.EntityCode,0) AS EntityCode, " & _
                "       ISNULL(D.Description,'') AS SubGroup, ISNULL(F.Description,'-') AS Entity, A.Fin_SOCIE_SubCategoryCode, " & _
                "       B.Fin_SOCIE_MainCategoryCode, C.Description AS MainCategory, B.Description AS SubCategory, " & _
                "       SOCIE_Template_Code, A.Description " & _
                "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                "     LEFT JOIN M_Entity_Details D WITH (NOLOCK) LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON " & _
                "     D.Fin_Entity_Main_Code = E.Fin_Entity_Main_Code ON A.SubGroupCode = E.Fin_Entity_Main_Code " & _
                "     LEFT JOIN M_Entity_Main F WITH (NOLOCK) ON A.EntityCode = F.Fin_Entity_Main_Code " & _
                "WHERE A.GroupCode = @GroupCode AND ISNULL(A.SubGroupCode,0) = @SubGroupCode AND " & _
                "      ISNULL(A.EntityCode, 0) = @EntityCode"

            ' sGroup and sBUIC are strings assigned to Int parameters, so they must hold numeric
            ' codes.
            prmGroupCode.Value = GroupId
            prmSubGroupCode.Value = sGroup
            prmEntityCode.Value = sBUIC

            dtsPopulateShow = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLChk, _
                                                               prmGroupCode, prmSubGroupCode, prmEntityCode)

            ' A new checkbox column is built on each call because the grid's columns are cleared
            ' below.
            chk = New DataGridViewCheckBoxColumn
            With chk
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgvDetails
                Try
                    ' Clearing is wrapped on its own so a failure here does not stop the grid from
                    ' being rebound.
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' Only the first table of the result is bound.
                .DataSource = dtsPopulateShow.Tables(0)
                .Refresh()
                ' These code columns are hidden but kept. gf_SaveRecord and gf_RetrieveRecord read
                ' Fin_SOCIE_Template_Code from each row.
                .Columns("Fin_SOCIE_Template_Code").Visible = False
                .Columns("Fin_SOCIE_SubCategoryCode").Visible = False
                .Columns("Fin_SOCIE_MainCategoryCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("SubGroup").HeaderText = "Group (SOCIE Template)"
                .Columns("SubGroup").ReadOnly = True
                .Columns("Entity").HeaderText = "Entity (SOCIE Template)"
                .Columns("Entity").ReadOnly = True
                .Columns("MainCategory").HeaderText = "Main Category"
                .Columns("MainCategory").ReadOnly = True
                .Columns("SubCategory").HeaderText = "Sub Category"
                .Columns("SubCategory").ReadOnly = True
                .Columns("SOCIE_Template_Code").HeaderText = "Template Code"
                .Columns("SOCIE_Template_Code").ReadOnly = True
                .Columns("Description").ReadOnly = True

                ' The query returns 11 columns (indexes 0 to 10). Progress therefore goes in at 11
                ' after Description, Status at 12, and Select is appended at 13. Adding or
                ' removing a selected column shifts these fixed indexes.
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(11).HeaderText = "Progress"
                .Columns(11).Name = "Progress"
                .Columns(11).ReadOnly = True

                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(12).HeaderText = "Status"
                .Columns(12).Name = "Status"
                .Columns(12).ReadOnly = True

                ' "Select" is the column name that both gf_Validate overloads' callers,
                ' gf_SaveRecord, gf_RetrieveRecord and gf_ValidateCopy read to find chosen rows.
                .Columns.Add(chk)
                .Columns(13).ReadOnly = False

                .Columns("SubGroup").Width = 120
                .Columns("Entity").Width = 120
                .Columns("MainCategory").Width = 100
                .Columns("SubCategory").Width = 150
                .Columns("SOCIE_Template_Code").Width = 80
                .Columns("Description").Width = 150
                .Columns("Progress").Width = 65
                .Columns("Status").Width = 150
                ' Index 13 is the Select column appended above.
                .Columns(13).Width = 45
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Function to validate data
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboBatchName As DrateTix.FMerge_LookUp, _
                                ByRef cboSOCIETemptSource As DrateTix.FMerge_LookUp, _
                                Optional ByVal Type As String = "Save") As Boolean
        ' The checks run in a fixed order and stop at the first failure, which puts the error on
        ' that control and returns False. A Type of "Save" checks the batch name, and any other
        ' Type checks the period instead.
        Try
            ErrorProvider.Clear()

            'Initialize 
            gf_Validate = True

            'Validate Batch Name
            If Type = "Save" Then
                ' Emptiness is tested on the trimmed text, but the length is tested untrimmed. The
                ' 255 limit matches the NVarChar(255) @BatchName parameter used in gf_SaveRecord.
                If cboBatchName.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatchName, resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatchName.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatchName, resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Period
            If Type <> "Save" Then
                ' The period is required only when Type is not "Save".
                If cboPeriod.Text.Trim = "" Then
                    ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidCFPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Group/Entity
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ' Either a group or an entity is enough. When both are empty, the error is shown
                ' on the group lookup.
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            'VALIDATE SOCIE Template Source
            If cboSOCIETemptSource.Text.Trim = "" Then
                ' The template source must be chosen, because saving splits its EntityCode value.
                ErrorProvider.SetError(cboSOCIETemptSource, resourcesError.GetString("InvSOCIETemptSource"))
                gf_Validate = False
                Exit Function
            End If

            Dim iCountRecord As Integer = 0

            'Check selected records in details.
            With dgvDetail
                ' The loop stops at the first checked row, so iCountRecord ends as 0 or 1. It only
                ' tells whether any row is checked.
                If .Rows.Count > 0 Then
                    For iR = 0 To .Rows.Count - 1
                        ' Cells that are unchecked or were never touched do not count as selected.
                        If .Rows(iR).Cells("Select").Value = True Then
                            iCountRecord += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCountRecord = 0 Then
                ErrorProvider.SetError(dgvDetail, resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            gf_Validate = gf_Validate

        Catch ex As Exception
            ' Any exception during the checks makes validation fail.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the batch named strBatchName for the current group inside one transaction. It
    ''' deletes the old batch, then, if any row is checked, inserts a main row and one detail row
    ''' per checked template. Each audit-trail failure rolls back and returns False. The parameters
    ''' must be filled by the caller after gf_Validate has passed, because the group, entity and
    ''' source lookups are read without checks.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef strBatchName As String, _
                                  ByRef sFormName As String, _
                                  ByRef cboSOCIETemptSource As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)             'Group Code
            Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)       'Sub Group Code
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)           'Entity Code
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)   'Batch Name
            Dim prmSOCIETemptSourceEntityCode As New SqlParameter("@SOCIETemptSourceEntityCode", SqlDbType.Int) 'SOCIETemptSourceEntityCode 
            Dim prmIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)                 'IsGroup
            ' Set as output below, it receives the new batch code from the main insert, which the
            ' detail rows then use as their parent.
            Dim prmReturnCode As New SqlParameter("@Fin_SOCIE_Batch_ReturnCode", SqlDbType.Int)           'Return Code                

            'Stored Procedure and error msg
            Dim strSP As String = "Finproc_Trx_SOCIE_Batch_Delete"

            'Proceed to database
            gf_BeginTrans()

            'Parse value
            prmGroupCode.Value = GroupId
            ' The same name parameter is passed to both the delete and the main insert.
            prmBatchName.Value = strBatchName

            'Delete old batch
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                'Audit trail delete parent - update JOIN batch
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, _
                                           "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    ' The delete is not run if its audit entry cannot be written.
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete procedure runs whether or not a batch with that name existed. The count
            ' above only decides whether a delete audit entry is written. Deleting first lets
            ' re-saving under the same name replace the batch.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                                          prmGroupCode, prmBatchName)

            'Insert to child table at the same time
            Dim iCountRecord As Integer = 0

            'Check selected records in details.
            With dgvDetail
                ' When no row is checked, the old batch is removed and nothing is inserted, but
                ' the transaction is still committed and True is returned.
                If .Rows.Count > 0 Then
                    For iR = 0 To .Rows.Count - 1
                        If .Rows(iR).Cells("Select").Value = True Then
                            iCountRecord += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCountRecord <> 0 Then
                'Audit trail add parent - new batch number
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, _
                                           "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    ' Rolling back here also undoes the delete that has already run.
                    gf_RollbackTrans()
                    Return False
                End If

                'Add to parent table: Insert batch detail
                strSP = "Finproc_Trx_SOCIE_Batch_MainInsert"

                'Parse value
                If cboGroup.Text <> "" Then
                    ' A chosen group takes precedence over an entity. Whichever is not used is
                    ' stored as 0, the same convention the template filter and the entry check
                    ' use.
                    prmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                    prmEntityCode.Value = 0
                Else
                    prmSubGroupCode.Value = 0
                    prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                End If
                ' For example, "15|Yes" stores source code 15 with IsGroup True. Any flag other
                ' than "Yes" gives False.
                Dim sSplit() As String = cboSOCIETemptSource.Text("EntityCode").Split("|")
                prmSOCIETemptSourceEntityCode.Value = sSplit(0)
                If sSplit(1) = "Yes" Then
                    prmIsGroup.Value = True
                Else
                    prmIsGroup.Value = False
                End If


                ' The direction must be set before execution so the new batch code can be read
                ' afterwards.
                prmReturnCode.Direction = ParameterDirection.Output

                'Execute                
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, _
                                          prmGroupCode, prmSubGroupCode, prmEntityCode, _
                                          prmBatchName, prmSOCIETemptSourceEntityCode, prmIsGroup, _
                                          prmReturnCode)

                Dim prmBatchCode As New SqlParameter("@Fin_SOCIE_Batch_Code", SqlDbType.Int) 'Batch Code
                Dim prmTemplateCode As New SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int) 'Template Code

                'Add to child table
                strSP = "Finproc_Trx_SOCIE_Batch_DetailInsert"
                ' This is read only after the main insert has run. The same two parameter objects
                ' are reused for every detail call, with only the template code changing per row.
                prmBatchCode.Value = prmReturnCode.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iR = 0 To .Rows.Count - 1
                            If .Rows(iR).Cells("Select").Value = True Then
                                ' The template code comes from the hidden grid column, so only
                                ' templates currently in the grid can be saved.
                                prmTemplateCode.Value = .Rows(iR).Cells("Fin_SOCIE_Template_Code").Value
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSP, prmBatchCode, _
                                                          prmTemplateCode)
                            End If
                        Next
                    End If
                End With
            End If
            'Commit transaction
            gf_CommitTrans()
            ' The result is set only after a successful commit. Any exception rolls back,
            ' including the delete.
            gf_SaveRecord = True

        Catch ex As Exception
            'Rollback transaction
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            ' Returning False after the rollback tells the caller nothing was saved.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the batch named in cboBatch.Text for the current group. With bIsValidatedData True, it
    ''' only reports whether that batch has rows. Otherwise it fills the lookups from the first row,
    ''' reloads the grid for the stored template source, ticks the saved templates and hides the
    ''' unticked ones. bBatchValidate is returned by reference as True when a batch was found.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                      ByRef cboSOCIETemptSource As DrateTix.FMerge_LookUp, _
                                      ByRef chkAll As CheckBox, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)    'Group code
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)    'Batch name
            Dim dtsRetrieveDelete As New DataSet
            Dim filterdataset() As DataRow

            'Stored Procedure and error msg
            Dim strSP As String = "Finproc_Trx_SOCIE_Batch_Select"

            'Parse value
            prmGroupCode.Value = GroupId
            ' The batch is found by the lookup's text, so it must hold the exact stored name.
            prmBatchName.Value = cboBatch.Text

            dtsRetrieveDelete = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                 strSP, prmGroupCode, prmBatchName)

            ' In this check-only mode, the function returns before any control is changed.
            If bIsValidatedData = True Then
                'Check count details
                With dtsRetrieveDelete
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

            'Check count details
            With dtsRetrieveDelete
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        'Populate data to header and details.

                        Dim dtFilteredRecord As DataTable = dtsRetrieveDelete.Tables(0)

                        'Retrieve header.
                        If chkShowAll IsNot Nothing Then chkShowAll.Checked = False
                        ' Header values are taken from the first row only.
                        chkAll.Checked = False
                        bBatchValidate = True
                        ' The stored SubGroupCode and EntityCode are matched against each lookup's
                        ' Fin_Entity_Main_Code column, so a 0 code leaves that lookup without a
                        ' match.
                        cboGroup.ReturnID(IsDBStrNull(dtsRetrieveDelete.Tables(0).Rows(0)("SubGroupCode")), "Fin_Entity_Main_Code")
                        cboEntity.ReturnID(IsDBStrNull(dtsRetrieveDelete.Tables(0).Rows(0)("EntityCode")), "Fin_Entity_Main_Code")
                        ' Re-setting the batch text keeps it equal to the stored name.
                        cboBatch.Text = dtsRetrieveDelete.Tables(0).Rows(0)("BatchName")


                        'Retrieve details.
                        cboSOCIETemptSource.ReturnID(IsDBStrNull(dtsRetrieveDelete.Tables(0).Rows(0)("SOCIETemptSourceCode")), "EntityCode")

                        'Send query to details section when screen is load
                        gf_FilteringDatagrid(cboSOCIETemptSource, dgvDetail)
                    Else
                        ' When no batch is found, the flag is cleared and the grid is left as it
                        ' was.
                        If bBatchValidate Then bBatchValidate = False
                    End If
                Else
                    If bBatchValidate Then bBatchValidate = False
                End If
            End With

            'Check details.      
            With dgvDetail
                ' Each grid row is ticked when its template code appears in the batch rows and
                ' unticked otherwise. For example, a row with template 42 is matched by the filter
                ' "Fin_SOCIE_Template_Code=42".
                If .Rows.Count > 0 Then
                    If dtsRetrieveDelete.Tables(0).Rows.Count > 0 Then
                        For iR = 0 To .Rows.Count - 1
                            ' The code is concatenated unquoted into the filter, so it must be
                            ' numeric.
                            filterdataset = dtsRetrieveDelete.Tables(0).Select("Fin_SOCIE_Template_Code=" & .Rows(iR).Cells("Fin_SOCIE_Template_Code").Value & "")

                            If filterdataset.Length > 0 Then
                                .Rows(iR).Cells("Select").Value = True
                            Else
                                .Rows(iR).Cells("Select").Value = False
                            End If
                        Next iR
                    End If
                End If
            End With

            'chkUncheckAll
            With dtsRetrieveDelete
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' Unticked rows are hidden so the grid shows only the batch's templates.
                        ' This runs only when a batch was found, and otherwise row visibility is
                        ' left unchanged.
                        For iR = 0 To dgvDetail.RowCount - 1
                            If dgvDetail.Rows(iR).Cells("Select").Value = False Then
                                dgvDetail.Rows(iR).Visible = False
                            Else
                                dgvDetail.Rows(iR).Visible = True
                            End If
                        Next
                    End If
                End If
            End With

        Catch ex As Exception
            ' On error, the handler reports it and the function returns its default False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Function to validate data
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef iRow As Integer, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef sFinSubCatCode As String, _
                                ByRef chkOverwrite As CheckBox) As Boolean
        ' Checks one grid row before processing: it looks for an existing Trx_SOCIE_Main entry
        ' with the same group, subgroup or entity, subcategory and period. If one exists and
        ' chkOverwrite is unticked, it writes a message into that row's Status cell, colours it,
        ' and returns False.
        Try
            Dim dsCheck As DataSet
            Dim strSql As String
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmSubGroupCode As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmSubCatCode As New SqlParameter("@SubCategoryCode", SqlDbType.NVarChar)
            Dim prmPeriodCode As New SqlParameter("@PeriodCode", SqlDbType.NVarChar)

            ' It starts True, so both "no entry found" and "overwrite allowed" pass.
            gf_Validate = True

            'Check Group Code/Entity
            strSql = "SELECT * FROM Trx_SOCIE_Main WITH (NOLOCK) WHERE GroupCode = @GroupCode" & _
            " AND       ISNULL(SubGroupCode,0) = ISNULL(@SubGroupCode,0) AND       " & _
            "ISNULL(EntityCode,0) = ISNULL(@EntityCode,0) AND       Fin_SOCIE_SubCategoryCode = @SubCategoryCode" & _
            " AND       Fin_Period_Code = @PeriodCode"

            ' The subgroup and entity are set with the same group-over-entity rule as
            ' gf_SaveRecord, which keeps the lookup consistent with saved rows.
            prmGroupCode.Value = GroupId
            If cboGroup.Text <> "" Then
                prmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmEntityCode.Value = 0
            Else
                prmSubGroupCode.Value = 0
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            End If
            prmSubCatCode.Value = sFinSubCatCode
            ' The period lookup must be chosen first, because its Fin_Period_Code column is read
            ' here.
            prmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")

            dsCheck = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, prmGroupCode, prmSubGroupCode, _
                                                       prmEntityCode, prmSubCatCode, prmPeriodCode)

            With dsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With overwrite ticked, an existing entry does not block the row, and
                            ' the Status cell is left untouched.
                            If chkOverwrite.Checked = False Then
                                dgvDetail.Rows(iRow).Cells("Status").Value = resourcesError.GetString("ErrEntryExists")
                                ' The colour marks the row as skipped so it stands out among
                                ' processed rows.
                                dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' A failed query counts as a failed check for this row.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Check whether parent table records exist before processing
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        ' Returns 1 when the current group already has a batch with this name and 0 otherwise. It
        ' also returns 0 on any error, in which case gf_SaveRecord writes no delete audit entry.
        Dim dtsRetrieveDelete As New DataSet
        Dim sSql, sNewBatchName As String
        Dim iNoOfBatch As Integer

        Try


            gf_RetrieveDeleteRecord = 0

            'Replace single quote if any
            sNewBatchName = sBatchName.Replace("'", "''")

            'Retrieve the batch records.
            sSql = "SELECT COUNT(*) as NoOfBatch FROM Trx_SOCIE_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & _
                "' AND BatchName = '" & sNewBatchName & "' "

            ' Doubling single quotes keeps the name inside its literal; for example, Q1'A is sent
            ' as Q1''A.
            dtsRetrieveDelete = gf_ExecuteDataset(sSql)

            With dtsRetrieveDelete
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always returns a single row, so the name is either present
                            ' (a count above 0) or absent.
                            iNoOfBatch = .Rows(0)("NoOfBatch")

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
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as one row's Select cell is ticked, and False for an empty grid or on
    ''' error.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iR = 0 To .Rows.Count - 1
                        With .Rows(iR)
                            If .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next iR
                End If
            End With

        Catch ex As Exception
            ' An exception while reading cells is treated as having nothing selected.
            Return False

        End Try
    End Function

    ''' <summary>
    ''' function to validate user's rights to access the form
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        ' blnIsSave picks either the save check or the delete check for form code sCode against
        ' the current UserGroupId. The result is that check's answer, or False if it throws.
        Try
            Dim blnNoError As Boolean

            gf_ValidateUserSecurities = True

            'if blnIsSave = TRUE, to validate to save record and false is to delete record
            If blnIsSave = True Then
                blnNoError = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                blnNoError = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If

            gf_ValidateUserSecurities = blnNoError

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' function to validate user's rights to proceed batch for the form
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        ' Returns whether the current UserGroupId may run batch processing for form sCode, or
        ' False if the check throws.
        Try
            Dim blnNoError As Boolean

            gf_ValidateBatchProcessUserSecurities = True

            blnNoError = gf_ValidateAllowProcessForm(sCode, UserGroupId)

            gf_ValidateBatchProcessUserSecurities = blnNoError

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

#End Region 'User Define Function

End Class
