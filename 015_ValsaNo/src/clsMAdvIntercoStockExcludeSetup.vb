' Maintains stock-exclusion setups for the current group: a header row in
' M_AdvInterco_StockExclude_Main and its detail rows in M_AdvInterco_StockExclude_Detail, each
' detail row pairing two entities with either one stock code or an exclude-all flag. The form
' calls the grid-setup overloads first, loads data with gf_RetrieveRecord, checks input with
' gf_Validate, and then writes with gf_SaveRecord or gf_DeleteRecord. An entity travels between
' grid, lookup and database as a "code|No" or "code|Yes" string, where the suffix says whether the
' code comes from M_Entity_Main or M_EntityReference. Saving runs in one clsConnection
' transaction: the header is written, the old detail rows are deleted through gf_DeleteRecord with
' bAll False so that it joins the same transaction, and then every complete grid row is inserted.
' gf_GenerateEntityExclusion builds entity pairs from the picker grid and hands back a merged
' table in place of the detail grid rows.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports DrateTix
Imports FMergeBusiness.clsTranslate

''' <summary>
''' The overloads that take form controls do the work, and every query and lookup built here is
''' limited to clsData.GroupId.
''' </summary>
Public Class clsMAdvIntercoStockExcludeSetup
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Used by gf_GetChartOfAccDesc, and only there, to fetch the stock row behind the code or
    ''' description chosen in the detail grid.
    ''' </summary>
    Dim pclsMAdvIntercoEliminationSetup As New clsMAdvIntercoEliminationSetup

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Sets up the detail and entity grids through the two-grid overload, then binds the summary
    ''' grid to every header of the current group, ordered by Code.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef dgEntityExclude As FMerge_DataGridViewEntry) As Boolean
        'Purpose    :   Setup DataGridView properties
        'Purpose    :   Setup dgvSummary cells

        Try
            Dim dsTemp As DataSet
            Dim sSQLStr As String

            'method / coding
            gf_IntializeForm(dgCOAExclude, dgEntityExclude)

            dsTemp = New DataSet
            ' The key column is selected so that it stays in each bound row, but it is hidden from
            ' view further down.
            sSQLStr = "SELECT Fin_AdvInterco_StockExclude_Code, Code, Description FROM M_AdvInterco_StockExclude_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
            dsTemp = clsConnection.gf_ExecuteDataset(sSQLStr)
            With dgvSummary.dgvData
                .DataSource = dsTemp.Tables(0)
                .Refresh()
                ' This name must match the alias in the SELECT above, or the lookup by name throws
                ' and the error handler runs.
                .Columns("Fin_AdvInterco_StockExclude_Code").Visible = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the detail grid's columns from scratch and binds the entity picker grid, so
    ''' repeated calls don't pile up extra columns.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCOAExclude As FMerge_DataGridViewEntry, _
                                     ByRef dgEntityExclude As FMerge_DataGridViewEntry) As Boolean

        'Purpose    :   Setup DataGridView properties

        Try
            Dim dsTemplate As DataSet
            Dim strSQL As String
            Dim dgvCbo As DataGridViewCheckBoxColumn

            dsTemplate = New DataSet
            'Change coding to FMerge_DataGridView(CoaExclude)
            With dgCOAExclude
                ' Rows are cleared before columns, and the columns are then inserted at fixed
                ' positions 0 to 4. gf_COA_ExcludeDatagridLookupColumn and
                ' gf_GenerateEntityExclusion address these columns by index, so the order must be
                ' kept.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Entity I"
                .Columns(0).Tag = "Fin_Entity_Main_Code"
                .Columns(0).Name = "EntityI"
                ' The width scales with the header length: "Entity I" has 8 characters, so 8 × 20
                ' = 160.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 20

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Entity II"
                .Columns(1).Tag = "Fin_Entity_Main_Code"
                .Columns(1).Name = "EntityII"
                ' "Entity II" has 9 characters, so the width is 9 × 38 = 342.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 38

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Inventory Code"
                .Columns(2).Tag = "Fin_Adv_StockCode"
                .Columns(2).Name = "InventoryCode"
                ' "Inventory Code" has 14 characters, so 14 × 17 = 238. The cell Tag of this
                ' column holds the stock key that gf_SaveDetail sends as @Fin_Adv_StockCode.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 17
                .Columns(2).Visible = False

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Inventory Description"
                .Columns(3).Tag = "Fin_Adv_StockCode"
                .Columns(3).Name = "Inventory"
                ' "Inventory Description" has 21 characters, so 21 × 13 = 273.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 13
                .Columns(3).Visible = False

                ' gf_SaveDetail reads the "Exclude" check column by name. A checked box stores
                ' ExcludeAllCode 1 with stock code 0 in place of the row's inventory key.
                .Columns.Insert(4, New DataGridViewCheckBoxColumn)
                .Columns(4).HeaderText = "Exclude all Inventory Codes"
                .Columns(4).Name = "Exclude"
                ' This width is taken from column 2's header, not its own: 14 × 6 = 84.
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 6
                .Columns(4).ReadOnly = False
                .Columns(4).Visible = False

                .ReadOnly = True
            End With

            ' Unions the plain entities and the reference entities of the group into one list. The
            ' third column marks the source as 'No' or 'Yes', and gf_GenerateEntityExclusion
            ' copies that mark into its pair rows. Sorting by Description mixes both sources in a
            ' single alphabetical list.
            strSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description, EntityReference) AS " & _
                "    ( " & _
                "        SELECT Fin_Entity_Main_Code, Description, 'No' FROM M_Entity_Main WITH (NOLOCK) " & _
                "        WHERE Group_Code='" & clsData.GroupId & "' " & _
                "        UNION ALL " & _
                "        SELECT Fin_EntityReference_Code, Description, 'Yes' FROM M_EntityReference WITH (NOLOCK) " & _
                "        WHERE GroupCode = '" & clsData.GroupId & "' " & _
                "    ) SELECT * FROM tblTemp ORDER BY Description"
            ' The empty DataSet created above is disposed before the query result takes its place.
            dsTemplate.Dispose()
            dsTemplate = clsConnection.gf_ExecuteDataset(strSQL)

            ' The "Select" check column is added after binding. gf_GenerateEntityExclusion reads
            ' it by name and uses only the rows where it is True.
            dgvCbo = New DataGridViewCheckBoxColumn
            With dgvCbo
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            'Add new FMerge_datagridviewEntry coding 
            dgEntityExclude.Columns.Clear()
            With dgEntityExclude
                .DataSource = dsTemplate.Tables(0)
                .Refresh()
                ' These column names come from the CTE's column list, so renaming them in the SQL
                ' means changing them here too.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Description").HeaderText = "Entity"
                .Columns("EntityReference").HeaderText = "Reference Entity"
                .Columns.Add(dgvCbo)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' When sType is "Main", returns the header row for the key. Any other value returns the detail
    ''' rows. Returns Nothing if the query throws, so callers must check for it.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sInterCoCode As String, ByRef sType As String) As DataSet

        Try
            Dim strSQL As String
            Dim dsTemp As DataSet

            strSQL = ""

            If sType = "Main" Then
                strSQL = "SELECT * FROM M_AdvInterco_StockExclude_Main WITH (NOLOCK) " & _
                    "WHERE Groupcode = '" & clsData.GroupId & "' AND Fin_AdvInterco_StockExclude_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            Else
                ' Rebuilds each entity as "code|No" or "code|Yes", the same form as the lookup
                ' keys, so loaded rows can be saved again through the same split. The join uses
                ' both the code and the IsReference bit because one numeric code may exist in both
                ' entity tables; for example, EntityCodeI 5 with Entity1IsReference 0 becomes
                ' "5|No". A stored stock code of 0, which gf_SaveDetail writes for exclude-all
                ' rows, is shown as blank. The LEFT JOIN keeps rows that have no matching stock
                ' record.
                strSQL = "SELECT CAST(EntityCodeI AS NVARCHAR) + '|' + B.EnReference AS EntityCodeI, B.Description AS DescEntityI, " & _
                    "       CAST(EntityCodeII AS NVARCHAR) + '|' + C.EnReference AS EntityCodeII, C.Description AS DescEntityII, " & _
                    "       CASE WHEN A.Fin_Adv_StockCode = 0 THEN '' ELSE A.Fin_Adv_StockCode END AS Fin_Adv_StockCode, " & _
                    "       CASE WHEN ISNULL(D.Code,'') = '' THEN '' ELSE D.Code END AS InventoryCode, " & _
                    "       CASE WHEN ISNULL(D.Description,'') = '' THEN '' ELSE D.Description END AS Inventory, ExcludeAllCode " & _
                    "FROM M_AdvInterco_StockExclude_Detail A WITH (NOLOCK) INNER JOIN " & _
                    "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                    "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' " & _
                    "       UNION ALL " & _
                    "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                    "             'Yes' AS EnReference " & _
                    "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') B ON " & _
                    "     EntityCodeI = B.EntityCode AND Entity1IsReference = B.EntityReference " & _
                    "     INNER JOIN " & _
                    "     (SELECT Fin_Entity_Main_Code AS EntityCode, Description, CAST('False' AS BIT) AS EntityReference, 'No' AS EnReference " & _
                    "       FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & clsData.GroupId & "' " & _
                    "       UNION ALL " & _
                    "       SELECT Fin_EntityReference_Code AS EntityCode, Description, CAST('True' AS BIT) AS EntityReference, " & _
                    "             'Yes' AS EnReference " & _
                    "       FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') C ON " & _
                    "     EntityCodeII = C.EntityCode AND Entity2IsReference = C.EntityReference " & _
                    "     LEFT JOIN M_AdvInterCo_Stock_Main D WITH (NOLOCK) ON A.Fin_Adv_StockCode=D.Fin_Adv_StockCode " & _
                    "WHERE Fin_AdvInterco_StockExclude_Code = '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            ' Both branches escape quotes in the key by doubling them, so a key containing ' still
            ' forms a valid literal.
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            Return dsTemp
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which puts the error on the
    ''' control at fault: empty code, empty description, space in the code, leading or trailing
    ''' space in the description, duplicate code, duplicate description, and finally no complete
    ''' detail row. Any exception also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCode As FMerge_TextBox, _
                                ByRef txtIntercoDesc As FMerge_TextBox, ByRef sInterCoCode As String, _
                                ByRef TabEntityCOASelection As TabControl, ByRef dgCOAExclude As FMerge_DataGridViewEntry, _
                                ByRef btnGenExclusion As Button) As Boolean
        'Purpose    to validate all input on form
        'Arguments  none
        'Outputs    return false if any input not Validate
        '  Returns  true or false

        Dim iCount As Integer
        Dim strCodeValid As String
        Dim strDescripValid As String
        Dim iCtr As Integer


        Try
            ' Clears the marks left by an earlier call, so only the current failure is shown.
            ErrorProvider.Clear()
            gf_Validate = True

            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("DefineData"))
                gf_Validate = False
                Exit Function
            End If

            ' A blank description exits here, so the later check that the trimmed description is
            ' not blank always passes inside the Else branch.
            If txtIntercoDesc.Text.Trim = "" Then
                ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            Else
                'check invalid code
                strCodeValid = txtCode.Text
                ' The untrimmed text is tested, so both "A B" and "AB " are rejected for
                ' containing a space.
                If strCodeValid.Contains(" ") Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtIntercoDesc.Text.Trim <> "" Then
                    ' The description is known not to be blank here, so Substring(0, 1) and the
                    ' last-character read both have at least one character to work on. For
                    ' example, " Stock" fails the first test and "Stock " fails the second.
                    strDescripValid = txtIntercoDesc.Text.Substring(0, 1)
                    If strDescripValid = " " Then
                        ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                    strDescripValid = txtIntercoDesc.Text.Substring(txtIntercoDesc.Text.Length - 1, 1)
                    If strDescripValid = " " Then
                        ErrorProvider.SetError(txtIntercoDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            ' Passing sInterCoCode leaves the record being edited out of the duplicate search. It
            ' is empty for a new record, so every row of the group counts.
            If gf_Validate(txtCode, 1, sInterCoCode, ErrorProvider) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(txtIntercoDesc, 2, sInterCoCode, ErrorProvider) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' A row counts only when both entity tags are filled; the inventory columns are not
            ' checked. With zero such rows, the error is placed on the generate button and the
            ' TabEntityExclude tab is brought forward.
            iCount = 0
            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For iCtr = 0 To .Rows.Count - 1
                        If FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCtr).Cells("EntityI").Tag) <> "" And _
                           FMergeBusiness.clsExtended.IsDBStrNull(.Rows(iCtr).Cells("EntityII").Tag) <> "" Then
                            iCount += 1
                        End If
                    Next
                End If
            End With
            If iCount = 0 Then
                ErrorProvider.SetError(btnGenExclusion, clsError.resourcesError.GetString("GenerateExlList"))
                TabEntityCOASelection.SelectTab("TabEntityExclude")
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Duplicate check within the group. When iType is 1 it compares the Code column, and any other
    ''' value compares Description. The value is trimmed and its quotes doubled before use. Any
    ''' matching row sets the RedundantName or redundantDescription message and returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef txtObj As FMerge_TextBox, ByRef iType As Integer, ByRef sInterCoCode As String _
                                 , ByRef ErrorProvider As System.Windows.Forms.ErrorProvider) As Boolean
        'purpose    to validate specific input
        'arguments  textbox and type
        'outputs    error message
        '  returns  boolean
        Dim dsValid As DataSet
        Dim strField, strSQL, strTemp, strMsgCode As String

        Try
            gf_Validate = True

            'method / coding
            dsValid = New DataSet
            strField = ""
            strMsgCode = ""
            strTemp = txtObj.Text.Trim
            strTemp = strTemp.Replace("'", "''")
            If iType = 1 Then
                strField = "Code"
            Else
                strField = "Description"
            End If

            strSQL = "SELECT Fin_AdvInterco_StockExclude_Code, Code, Description FROM M_AdvInterco_StockExclude_Main WITH (NOLOCK) " & _
                "WHERE GroupCode = '" & clsData.GroupId & "' AND " & strField & " = '" & strTemp & "'"
            If sInterCoCode <> "" Then
                ' No space is added before AND. The previous literal ends with its closing quote,
                ' which separates the tokens, so a change to that clause must keep this in mind.
                strSQL = strSQL & "AND Fin_AdvInterco_StockExclude_Code <> '" & Replace(sInterCoCode, "'", "''") & "'"
            End If

            dsValid = clsConnection.gf_ExecuteDataset(strSQL)

            With dsValid
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 1 Then
                                strMsgCode = "RedundantName"
                            Else
                                strMsgCode = "redundantDescription"
                            End If
                            ErrorProvider.SetError(txtObj, clsError.resourcesError.GetString(strMsgCode))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves inside one transaction. An empty sInterCoCode means insert, and the proc returns the
    ''' new key through an output parameter. Otherwise it is an update: the existing key is sent in,
    ''' the old detail rows are deleted first, and a change to Code is written to the audit trail.
    ''' Every failure path rolls back and returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sInterCoCode As String, ByRef txtCode As FMerge_TextBox, _
                                  ByRef txtIntercoDesc As FMerge_TextBox, ByRef dgCOAExclude As FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        'Purpose    :   to save into database

        Try
            Dim sAction, strStoredProcedure, strTemp, strAudit As String
            Dim pparamGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pparamCode As New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim pparamDesc As New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim pparamLoginID As New SqlParameter("@LoginID", SqlDbType.Int)
            Dim pParamResultCode As New SqlParameter("@Fin_AdvInterco_StockExclude_ReturnCode", SqlDbType.Int)

            sAction = ""
            strAudit = ""
            strTemp = ""
            ' Starts the transaction that the audit insert, the header proc, the detail delete and
            ' the detail inserts all share.
            clsConnection.gf_BeginTrans()

            If sInterCoCode = "" Then
                strStoredProcedure = "Finproc_M_AdvInterco_StockExclude_MainInsert"
                ' The output parameter starts at 0, and after the insert proc runs it holds the
                ' new header key that is passed to gf_SaveDetail.
                pParamResultCode.Direction = ParameterDirection.Output
                pParamResultCode.Value = ""
                pParamResultCode.Value = 0
                sAction = "Insert"
            Else
                'for audit trail
                strTemp = gf_RetrieveRecord(sInterCoCode)
                If strTemp <> txtCode.Text Then
                    strAudit = "Code has been change from """ & strTemp & """ to """ & txtCode.Text & """"
                End If
                strStoredProcedure = "Finproc_M_AdvInterco_StockExclude_MainUpdate"
                ' The output parameter is replaced by an input parameter named
                ' @Fin_AdvInterco_StockExclude_Code that carries the existing key. gf_SaveDetail
                ' later reads this key through the same variable.
                pParamResultCode = New SqlParameter("@Fin_AdvInterco_StockExclude_Code", SqlDbType.Int)
                pParamResultCode.Value = sInterCoCode

                ' With bAll False, gf_DeleteRecord removes only the detail rows and doesn't open
                ' or commit a transaction, so the delete stays inside this save and rolls back
                ' with it.
                If gf_DeleteRecord(sInterCoCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
                sAction = "Update"
            End If

            'segmentHeaderId 
            With pparamGroupId
                ' The group, code and description parameters are the same for insert and update;
                ' only the fifth parameter differs.
                .Value = clsData.GroupId
            End With
            With pparamCode
                .Value = Trim(txtCode.Text)
            End With
            With pparamDesc
                .Value = Trim(txtIntercoDesc.Text)
            End With
            'take the user log on ID
            pparamLoginID.Value = clsData.LoginId

            'Audit Trial - insert
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", pparamCode.Value, "", "", "", "", "", "", "", "", strAudit, sAction, True, "") = False Then
                ' The audit row is written inside the transaction before the header proc runs, so
                ' if the audit fails nothing of the save remains.
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure _
                                                        , pparamGroupId _
                                                        , pparamCode _
                                                        , pparamDesc _
                                                        , pparamLoginID _
                                                        , pParamResultCode)

            ' The parentheses make Visual Basic pass a copy of the parameter value to the ByRef
            ' argument, so gf_SaveDetail can't change the SqlParameter.
            If gf_SaveDetail((pParamResultCode.Value), dgCOAExclude) = False Then
                gf_SaveRecord = False
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Commits only after the header and every detail row have been written.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            clsConnection.gf_RollbackTrans()
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one detail row for each grid row whose two entity tags are both filled; other rows
    ''' are skipped without error. Each tag is split on "|": element 0 is the numeric code, and
    ''' element 1 is "No" for a plain entity or anything else for a reference. For example, "12|Yes"
    ''' becomes code 12 with IsReference True. The same SqlParameter objects are reused and their
    ''' values are overwritten for each row.
    ''' </summary>
    Private Function gf_SaveDetail(ByRef sFinCode As String, ByRef dgCOAExclude As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sAction As String
            Dim pparamFinCode As New SqlParameter("@Fin_AdvInterco_StockExclude_Code", SqlDbType.Int)
            Dim pparamEntCodeI As New SqlParameter("@EntityCodeI", SqlDbType.Int)
            Dim pparamEntCodeII As New SqlParameter("@EntityCodeII", SqlDbType.Int)
            Dim pparamEnt1IsRef As New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            Dim pparamEnt2IsRef As New SqlParameter("@Entity2IsReference", SqlDbType.Bit)
            Dim pparamInvCode As New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            Dim pparamAllCode As New SqlParameter("@ExcludeAllCode", SqlDbType.Bit)
            Dim iCtr As Integer
            Dim strCodeI() As String
            Dim strCodeII() As String

            gf_SaveDetail = True
            sAction = "Finproc_M_AdvInterco_StockExclude_DetailInsert"

            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For iCtr = 0 To .Rows.Count - 1
                        With .Rows(iCtr)
                            ' For strings, > "" is true for any non-empty value.
                            If clsExtended.IsDBStrNull(.Cells("EntityI").Tag) > "" And _
                                clsExtended.IsDBStrNull(.Cells("EntityII").Tag) > "" Then
                                strCodeI = Split(Trim(.Cells("EntityI").Tag), "|")
                                strCodeII = Split(Trim(.Cells("EntityII").Tag), "|")
                                ' Split always returns at least one element, so these tests only
                                ' guard element 0. Element 1 must exist, which every key built by
                                ' the lookup and detail queries provides through its "|No" or
                                ' "|Yes" part.
                                If strCodeI.Length > 0 Then
                                    If strCodeII.Length > 0 Then
                                        pparamFinCode.Value = sFinCode
                                        pparamEntCodeI.Value = strCodeI(0)
                                        pparamEntCodeII.Value = strCodeII(0)
                                        If strCodeI(1) = "No" Then
                                            pparamEnt1IsRef.Value = False
                                        Else
                                            pparamEnt1IsRef.Value = True
                                        End If
                                        If strCodeII(1) = "No" Then
                                            pparamEnt2IsRef.Value = False
                                        Else
                                            pparamEnt2IsRef.Value = True
                                        End If
                                        ' Only a checked box takes the exclude-all branch. An
                                        ' unchecked or unset cell sends the stock key from the
                                        ' InventoryCode tag with ExcludeAllCode 0.
                                        If .Cells("Exclude").Value = True Then
                                            pparamAllCode.Value = 1
                                            pparamInvCode.Value = 0
                                        Else
                                            pparamAllCode.Value = 0
                                            pparamInvCode.Value = .Cells("InventoryCode").Tag
                                        End If

                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sAction _
                                                                                , pparamFinCode _
                                                                                , pparamEntCodeI _
                                                                                , pparamEntCodeII _
                                                                                , pparamEnt1IsRef _
                                                                                , pparamEnt2IsRef _
                                                                                , pparamInvCode _
                                                                                , pparamAllCode)
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_SaveDetail = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored Code for a header key, or an empty string if no row is found or the query
    ''' throws. Save and delete use it for their audit text.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim strSQL As String
        Dim dsTemp As DataSet
        gf_RetrieveRecord = ""

        Try
            dsTemp = New DataSet

            strSQL = "SELECT Code FROM M_AdvInterco_StockExclude_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_AdvInterco_StockExclude_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' An empty key returns False and does nothing. With bAll False, only the detail proc runs,
    ''' with no transaction control and no audit, for use inside gf_SaveRecord. With bAll True, the
    ''' method opens its own transaction, deletes the details, writes an audit row and then deletes
    ''' the header.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sInterCoCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim pparamFinCode As SqlParameter
        Dim strSQL As String
        Dim strSTD As String = ""
        Try
            gf_DeleteRecord = False
            If sInterCoCode = "" Then Exit Function

            'method / coding
            If bAll = True Then clsConnection.gf_BeginTrans()

            pparamFinCode = New SqlParameter("@Fin_AdvInterco_StockExclude_Code", SqlDbType.Int)
            pparamFinCode.Value = sInterCoCode

            strSQL = "Finproc_M_AdvInterco_StockExclude_DetailDelete"
            ' Details are deleted before the header in both modes.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, pparamFinCode)

            If bAll = True Then
                ' The Code is read after the details are gone but before the header delete,
                ' because once the header row is removed the lookup would return an empty string.
                strSTD = gf_RetrieveRecord(sInterCoCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strSTD, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                Else
                    strSQL = "Finproc_M_AdvInterco_StockExclude_MainDelete"
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQL, pparamFinCode)
                End If
            End If

            If bAll = True Then clsConnection.gf_CommitTrans()
            gf_DeleteRecord = True
        Catch ex As Exception
            ' Rolls back only the transaction this method opened. In bAll False mode the caller
            ' sees False and rolls back its own transaction.
            If bAll = True Then clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Opens the lookup source for the clicked detail-grid column; columns other than 0 to 3 get no
    ''' lookup. Entity columns list both entity tables keyed as "code|No" or "code|Yes", the same
    ''' form that gf_SaveDetail splits. Stock columns list M_AdvInterCo_Stock_Main, showing Code for
    ''' column 2 and Description for column 3.
    ''' </summary>
    Public Sub gf_COA_ExcludeDatagridLookupColumn(ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByVal iClickRow As Integer)
        'Purpose    :   Lookup grid column for Main summary
        'Arguments  : Main summary datagridview, clicked column, clicked row
        Dim strSQL2, strDisplayColumn, strFormName, strSQL1 As String

        Try
            strSQL2 = ""
            strFormName = ""

            'LookUp for Entity Reference and Chart of Account Codes
            Select Case iClickColumn
                Case 0, 1
                    strSQL1 = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                    "  ( " & _
                    "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK) " & _
                    "      WHERE Group_Code='" & clsData.GroupId & "' " & _
                    "      UNION ALL " & _
                    "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                    "      WHERE GroupCode = '" & clsData.GroupId & "' " & _
                    "  ) SELECT * FROM tblTemp ORDER BY Description"
                    strFormName = ""
                    strDisplayColumn = "Description"
                    ' The column's Tag, set when the grid was built, is passed as the first
                    ' argument.
                    dgCOAExclude.AddLookupData(dgCOAExclude.Columns(iClickColumn).Tag, clsConnection.strConnection, _
                                                 strSQL1, strFormName, strDisplayColumn, "", "", "", True)

                Case 2, 3
                    'Sort by Inventory Code
                    strSQL1 = "SELECT Fin_Adv_StockCode, Code, Description FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)"
                    ' The WHERE and ORDER BY text is held in strFormName and passed in the
                    ' argument slot after the base query.
                    strFormName = "WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"
                    If iClickColumn = 2 Then
                        strDisplayColumn = "Code"
                    Else
                        strDisplayColumn = "Description"
                    End If
                    dgCOAExclude.AddLookupData(dgCOAExclude.Columns(iClickColumn).Tag, clsConnection.strConnection, _
                                                 strSQL1, strFormName, strDisplayColumn, "", "ValsaNo", "M_AdvInterCo_Stock_Setup", True)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After a stock value is chosen in column 2 or 3, fetches that stock row by the selected
    ''' cell's Tag and fills the other column of the same row with its value and key. A code picked
    ''' in column 2 fills column 3 with the description, and the reverse fills column 2 with the
    ''' code. Clearing the cell's value also clears its Tag and stops. Other columns do nothing.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgCOA As FMerge_DataGridViewEntry, ByRef iCol As Integer)
        '------------------------------------------------------------------------------------------------------------------------------
        'Purpose    :   Get Account Description
        'Inputs     :   FMerge_DataGridView_Ext
        'Outputs    :   Account Description
        '------------------------------------------------------------------------------------------------------------------------------
        Dim ds As DataSet
        Dim pc As DataGridViewCell

        Try
            ds = New DataSet
            With dgCOA
                If clsExtended.IsDBStrNull(.SelectedCells.Item(0).Value) = "" Then
                    .SelectedCells.Item(0).Tag = ""
                    Exit Sub
                End If

                If clsExtended.IsDBStrNull(.SelectedCells.Item(0).Tag) > "" Then
                    ' Takes the same cell again by column and row index through Item.
                    pc = .Item(.SelectedCells.Item(0).ColumnIndex, .SelectedCells.Item(0).RowIndex)
                    ds = pclsMAdvIntercoEliminationSetup.gf_RetrieveAdvIntercoSetup(pc.Tag)

                    Select Case iCol
                        Case 2, 3
                            If iCol = 2 Then
                                ' Reads only the first row of the result.
                                .Item(3, .SelectedCells.Item(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_Adv_StockCode")
                                .Item(3, .SelectedCells.Item(0).RowIndex).Value = ds.Tables(0).Rows(0)("Description")
                            Else
                                .Item(2, .SelectedCells.Item(0).RowIndex).Tag = ds.Tables(0).Rows(0)("Fin_Adv_StockCode")
                                .Item(2, .SelectedCells.Item(0).RowIndex).Value = ds.Tables(0).Rows(0)("Code")
                            End If
                    End Select
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds every pair of checked entities and merges them with the existing detail rows into
    ''' dtCOAExcludeTemp, which the caller receives by reference. Existing rows for a generated pair
    ''' are dropped in either direction, then the pairs are appended and the detail grid's rows are
    ''' cleared, so after this call the rows exist only in dtCOAExcludeTemp.
    ''' </summary>
    Public Function gf_GenerateEntityExclusion(ByRef dgEntityExclude As FMerge_DataGridViewEntry, ByRef dgCOAExclude As FMerge_DataGridViewEntry, _
                                               ByRef dtCOAExcludeTemp As DataTable) As Boolean
        'Purpose    :   Generate Entity Exclusion for the same pair Entity I and II

        Try
            Dim dtEntity, dtPair As DataTable
            Dim dsDetail As DataSet
            Dim strEntCode, strEntDesc, strEntRef, strEntCodeII, strEntDescII, strEntRefII As String
            Dim iRow, iRowSel, iCount As Integer
            Dim drEntity, drPair As DataRow

            'To create a temp datatable for the entity exclusion
            dtEntity = New DataTable
            dtPair = New DataTable
            dsDetail = New DataSet

            With dtEntity
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("EntityDesc", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
            End With

            With dtPair
                .Columns.Add("EntityCode", GetType(String))
                .Columns.Add("EntityCodeII", GetType(String))
                .Columns.Add("EntityDesc", GetType(String))
                .Columns.Add("EntityDescII", GetType(String))
                .Columns.Add("FinCOACode", GetType(String))
                .Columns.Add("AccCode", GetType(String))
                .Columns.Add("AccDesc", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("EntityReferenceII", GetType(String))
            End With

            ' Copying the still-empty dtPair gives dtCOAExcludeTemp the same nine columns with no
            ' rows, which lets the Merge at the end line up column by column.
            dtCOAExcludeTemp = dtPair.Copy()

            'Entity Exclusion
            With dgEntityExclude
                If .RowCount > 0 Then
                    For iRow = 0 To .RowCount - 1
                        If .Rows(iRow).Cells("Select").Value = True Then
                            drEntity = dtEntity.NewRow()
                            ' EntityCode holds the bare code here; the 'No' or 'Yes' source mark
                            ' goes into EntityReference.
                            drEntity("EntityCode") = .Rows(iRow).Cells("Fin_Entity_Main_Code").Value
                            drEntity("EntityDesc") = .Rows(iRow).Cells("Description").Value
                            drEntity("EntityReference") = .Rows(iRow).Cells("EntityReference").Value
                            dtEntity.Rows.Add(drEntity)
                        End If
                    Next
                End If
            End With

            With dtEntity
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        strEntCode = .Rows(iRow)("EntityCode")
                        strEntDesc = .Rows(iRow)("EntityDesc")
                        strEntRef = .Rows(iRow)("EntityReference")
                        ' The inner loop starts at iRow, so each unordered pair is produced once,
                        ' and the comparison below skips a row paired with itself. With three
                        ' checked entities A, B and C, the pairs are AB, AC and BC.
                        For iRowSel = iRow To .Rows.Count - 1
                            strEntCodeII = .Rows(iRowSel)("EntityCode")
                            strEntDescII = .Rows(iRowSel)("EntityDesc")
                            strEntRefII = .Rows(iRowSel)("EntityReference")

                            ' Codes and reference flags are compared together, so two selected rows
                            ' with the same code but different flags are paired.
                            If Not (strEntCode = strEntCodeII And strEntRef = strEntRefII) Then
                                drPair = dtPair.NewRow()
                                drPair("EntityCode") = strEntCode
                                drPair("EntityCodeII") = strEntCodeII
                                drPair("EntityDesc") = strEntDesc
                                drPair("EntityDescII") = strEntDescII
                                drPair("EntityReference") = strEntRef
                                drPair("EntityReferenceII") = strEntRefII
                                dtPair.Rows.Add(drPair)
                            End If
                        Next
                    Next
                End If
            End With

            'COA Exclusion
            With dgCOAExclude
                If .RowCount > 0 Then
                    Dim strArrEntI() As String
                    Dim strArrEntII() As String

                    For iRow = 0 To .RowCount - 1
                        ' Only rows with a value in column 0 are copied. Their tags are split the
                        ' same way as in gf_SaveDetail to separate the code from the reference
                        ' mark.
                        If Not .Rows(iRow).Cells(0).Value = Nothing Then
                            drEntity = dtCOAExcludeTemp.NewRow()
                            strArrEntI = Split(Trim(clsExtended.IsDBStrNull(.Rows(iRow).Cells(0).Tag)), "|")
                            strArrEntII = Split(Trim(clsExtended.IsDBStrNull(.Rows(iRow).Cells(1).Tag)), "|")
                            If strArrEntI.Length > 0 Then drEntity("EntityCode") = clsExtended.IsDBStrNull(strArrEntI(0))
                            If strArrEntII.Length > 0 Then drEntity("EntityCodeII") = clsExtended.IsDBStrNull(strArrEntII(0))
                            drEntity("EntityDesc") = .Rows(iRow).Cells(0).Value
                            drEntity("EntityDescII") = .Rows(iRow).Cells(1).Value
                            ' FinCOACode receives the stock key from the Inventory Code tag, and
                            ' AccCode and AccDesc receive the stock code and description.
                            drEntity("FinCOACode") = .Rows(iRow).Cells(2).Tag
                            drEntity("AccCode") = .Rows(iRow).Cells(2).Value
                            drEntity("AccDesc") = .Rows(iRow).Cells(3).Value
                            If strArrEntI.Length > 0 Then drEntity("EntityReference") = clsExtended.IsDBStrNull(strArrEntI(1))
                            If strArrEntII.Length > 0 Then drEntity("EntityReferenceII") = clsExtended.IsDBStrNull(strArrEntII(1))
                            dtCOAExcludeTemp.Rows.Add(drEntity)
                        End If
                    Next
                End If
            End With

            'To delete the same pair of entity
            With dtPair
                For iRow = 0 To .Rows.Count - 1
                    strEntCode = .Rows(iRow)("EntityCode")
                    strEntCodeII = .Rows(iRow)("EntityCodeII")
                    strEntRef = .Rows(iRow)("EntityReference")
                    strEntRefII = .Rows(iRow)("EntityReferenceII")

                    Dim foundRows() As Data.DataRow
                    ' Removes every existing row for this pair, including rows limited to one
                    ' stock code. For example, a row for 5|No, 7|No and stock 3 is dropped when
                    ' pair 5/7 is generated, and the blank-stock pair row takes its place.
                    foundRows = dtCOAExcludeTemp.Select("EntityCode = " & strEntCode & " AND EntityCodeII = " & strEntCodeII & " AND EntityReference = '" & strEntRef & "' AND EntityReferenceII = '" & strEntRefII & "'")
                    If foundRows.Length > 0 Then
                        ' Select returns a snapshot array. The rows were added without
                        ' AcceptChanges, so Delete removes them from the table outright.
                        For iCount = foundRows.Length - 1 To 0 Step -1
                            foundRows(iCount).Delete()
                        Next
                    End If

                    Dim foundRows1() As Data.DataRow
                    foundRows1 = dtCOAExcludeTemp.Select("EntityCode = " & strEntCodeII & " AND EntityCodeII = " & strEntCode & " AND EntityReference = '" & strEntRefII & "' AND EntityReferenceII = '" & strEntRef & "'")
                    If foundRows1.Length > 0 Then
                        For iCount = foundRows1.Length - 1 To 0 Step -1
                            foundRows1(iCount).Delete()
                        Next
                    End If
                Next
            End With

            ' Neither table has a primary key, so Merge appends the pair rows instead of matching
            ' them to existing rows.
            dtCOAExcludeTemp.Merge(dtPair)
            dgCOAExclude.Refresh()
            ' The grid is emptied here. The surviving and generated rows are handed back only
            ' through dtCOAExcludeTemp.
            dgCOAExclude.Rows.Clear()

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks save permission when blnIsSave is True and delete permission otherwise, both under
    ''' the AdvInterCoSetup form key and the user's group. Returns False if the check throws.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("AdvInterCoSetup", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("AdvInterCoSetup", clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Same form key and user group, but for process permission. Returns False on exception.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("AdvInterCoSetup", clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function


End Class
