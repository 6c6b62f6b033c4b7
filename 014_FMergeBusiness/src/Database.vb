' Two data classes built on clsData back the forms that manage a group's chart of accounts.
' clsCOA_LevelFive lists imported account codes per entity and renames one code across every table
' that stores it. clsCOAFormula maintains formula rows that hold an entity, a from and to account
' code and a level-one COA entry. In each class, gf_IntializeForm fills the grid and sets up the
' lookups, gf_RetrieveRecord loads one row, gf_Validate marks empty inputs on an ErrorProvider,
' and save or delete writes through the inherited execute helpers. The group scope comes from
' GroupId and gCompanyCode, which are read here but set elsewhere.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
#Region "clsCOA_LevelFive"
''' <summary>
''' Handles renaming of imported account codes for one entity within the current group, with a grid,
''' an entity filter, a detail query and a validated save.
''' </summary>
Public Class clsCOA_LevelFive
    Inherits clsData
    ''' <summary>
    ''' The parameterless base overrides have empty bodies, so in VB they return False or Nothing by
    ''' default; the real work is done by the overloads further down.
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
    ''' Binds the grid to every import row of the group except codes 0001 and Fin999. Those are the
    ''' same two codes that gf_Validate refuses as a new code, so they can neither be listed nor
    ''' created by a rename.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext) As Boolean
        Try
            Dim cSql As String
            Dim dsTemp As DataSet
            ' The inner join keeps an import row only if its entity code matches an entity of the
            ' same group. An import row whose entity is missing or belongs to another group is
            ' dropped from the list.
            cSql = "SELECT Trx_COAImport_TB.Fin_Import_Trx_Code, Trx_COAImport_TB.EntityCode, M_Entity_Main.Description AS EnDesc," & _
                  "        Trx_COAImport_TB.AccSource, Trx_COAImport_TB.Description FROM Trx_COAImport_TB WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                  "     Trx_COAImport_TB.EntityCode=M_Entity_Main.Fin_Entity_Main_Code WHERE Trx_COAImport_TB.GroupCode='" & GroupId & "' AND M_Entity_Main.Group_Code='" & GroupId & "' AND " & _
                  "      Trx_COAImport_TB.AccSource NOT IN ('0001','Fin999')"

            dsTemp = gf_ExecuteDataset(cSql)

            With dgvSummary.dgvData
                ' Clearing the columns first removes any columns from an earlier bind, so the
                ' columns generated for the new table carry the query's names and the lookups by
                ' name below find them.
                .Columns.Clear()
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                ' The key columns are hidden but stay in the bound table. Column names come from
                ' the SELECT aliases, so renaming EnDesc in the query would break these lookups
                ' and the RowFilter in the filter overload.
                .Columns("Fin_Import_Trx_Code").Visible = False
                .Columns("EntityCode").Visible = False

                .Columns("EnDesc").HeaderText = "Entity"
                .Columns("AccSource").HeaderText = "Accounts Code"
                .Columns("Description").HeaderText = "Description"

                .Columns("EnDesc").Width = 150
                .Columns("AccSource").Width = 90
                .Columns("Description").Width = 250
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Configures the entity lookup with a query, a group filter and an ordering. Description is
    ''' the returned value, so the lookup's Text holds the entity description that the filter
    ''' overload compares with EnDesc.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFilterEntity As FMerge_LookUp) As Boolean
        Try
            With cboFilterEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Narrows the already bound grid to the entity chosen in the lookup. It must run after the
    ''' grid overload has set a DataTable as the data source.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef cboFilterEntity As FMerge_LookUp) As Boolean
        Try
            dgvSummary.chkFilterBy.Checked = True
            ' The DataSource is taken to be the DataTable bound by the grid overload. Any other
            ' source fails this conversion, and the error goes to the handler.
            Dim dt As DataTable = dgvSummary.dgvData.DataSource
            ' Doubling single quotes escapes them in the filter expression: entity text A'B
            ' becomes 'A''B'. The match is on the description rather than the code, so two
            ' entities with the same description both stay visible.
            dt.DefaultView.RowFilter = "EnDesc = '" & cboFilterEntity.Text.Replace("'", "''") & "'"
            ' Assigning the same table again makes the grid rebind and show the filtered default
            ' view.
            dgvSummary.dgvData.DataSource = dt
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the import row for one entity and account code, with its level-four account and
    ''' entity name. The lookup goes through Trx_COAMap, so an account that has no map row comes
    ''' back as an empty table, not as Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByVal sEntityCode As String, ByVal sAccSource As String) As DataSet
        Try

            Dim cSql As String

            cSql = "SELECT D.Accsource, D.Description AS L5Desc,COA_Code,B.Description AS L4Desc,C.Description AS Entity FROM Trx_COAMAp A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                 "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode=C.Fin_Entity_Main_Code " & _
                 "     INNER JOIN Trx_COAImport_TB D WITH (NOLOCK) ON D.AccSource = A.AccSource And D.EntityCode = A.EntityCode WHERE A.GroupCode='" & GroupId & "' AND B.GroupCode='" & GroupId & "' AND " & _
                 "      Group_Code='" & GroupId & "' AND D.GroupCode='" & GroupId & "' AND " & _
                 "      A.EntityCode=@EntityCode AND C.Fin_Entity_Main_Code=@EntityCode AND " & _
                 "      D.EntityCode=@EntityCode AND A.AccSource=@AccSource"

            ' Only @EntityCode and @AccSource appear in this query. The two new-value parameters
            ' are sent as empty strings so that the one helper can serve both reading and saving.
            Return gf_ExecuteStoredProcedureDataSet(CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, "", ""))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the rename inputs and attaches at most one message from the ElseIf chain, for the
    ''' first check that fails. The leading-space checks that follow can then set a message of their
    ''' own.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtL5Code As FMerge_TextBox, ByRef txtL5Desc As FMerge_TextBox, ByRef TxtEntity As FMerge_TextBox) As Boolean
        Try
            Dim sValue As String
            ErrorProvider.Clear()
            gf_Validate = True
            If txtL5Code.Text.Trim = "" Then
                ErrorProvider.SetError(txtL5Code, "Please enter L5 Account Code.")
                gf_Validate = False
            ElseIf txtL5Desc.Text.Trim = "" Then
                ErrorProvider.SetError(txtL5Desc, "Please enter L5 Description.")
                gf_Validate = False
            ElseIf txtL5Code.Text.Trim = "0001" Or txtL5Code.Text.Trim = "Fin999" Then
                ErrorProvider.SetError(txtL5Code, "Invalid Code,re-enter the code.")
                gf_Validate = False
            ElseIf TxtEntity.Text.Trim = "" Then
                ' An empty entity box means no row has been loaded. The message is attached to the
                ' code box, not to the entity box.
                ErrorProvider.SetError(txtL5Code, "No data to modify.")
                gf_Validate = False
            End If
            ' The chain compares trimmed text but this check reads the raw text. Code " A1" passes
            ' the chain because its trimmed form "A1" is not empty, then fails here on its first
            ' character.
            sValue = txtL5Code.Text.Substring(0, 1)
            If sValue = " " Then
                ErrorProvider.SetError(txtL5Code, gclsError.resourcesError.GetString("CodeFirstSpace"))
                gf_Validate = False
                Exit Function
            End If
            sValue = ""

            ' The description gets the same raw first-character check, so a description that
            ' starts with a space is refused even though the save trims it.
            sValue = txtL5Desc.Text.Substring(0, 1)
            If sValue = " " Then
                ErrorProvider.SetError(txtL5Desc, gclsError.resourcesError.GetString("DescFirstSpace"))
                gf_Validate = False
                Exit Function
            End If
            gf_Validate = gf_Validate
        Catch ex As Exception
            ' Errors go to the handler with False as the extra argument, and the function returns
            ' whatever gf_Validate held when the exception occurred.
            gclsError.gf_ErrorHandler(ex, False)
            Exit Try
        End Try
    End Function

    ''' <summary>
    ''' Renames one entity's account code in every table that stores it by value, keyed on entity
    ''' and group. A table left out of this list keeps the old code and stops matching the renamed
    ''' import row, as in the join in gf_RetrieveRecord. All statements run in one transaction: if
    ''' any statement throws, the ones before it are rolled back and the error is shown.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sEntityCode As String, ByRef sAccSource As String, ByRef sNewAccSourceCode As String, ByRef sNewDescription As String) As Boolean
        Try

            Dim cSql As String

            ' The parameters are ByRef, so the caller's variables also receive the trimmed code
            ' and description.
            sNewAccSourceCode = Trim(sNewAccSourceCode)

            sNewDescription = Trim(sNewDescription)

            ' The transaction opens before the first update. Each call below passes True as its
            ' first argument, while the clsCOAFormula calls, which open no transaction, do not.
            gf_BeginTrans()

            ' Only the import row takes the new description; the other tables change just the
            ' code. Example: renaming 4000 to 4010 for entity 12 changes entity 12's rows in this
            ' group, and rows of other entities keep 4000.
            cSql = "UPDATE Trx_COAImport_TB SET AccSource =@NewAccSource, Description=@NewDescription WHERE AccSource=@AccSource AND EntityCode=@EntityCode AND GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE Trx_COAMap SET AccSource =@NewAccSource WHERE AccSource=@AccSource AND EntityCode=@EntityCode AND GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE Trx_TBImport SET AccSource =@NewAccSource WHERE AccSource=@AccSource AND EntityCode=@EntityCode AND GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE Trx_Associate_TBImport SET AccSource =@NewAccSource WHERE AccSource=@AccSource AND EntityCode=@EntityCode AND GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE Trx_TBImport_Budget SET AccSource =@NewAccSource WHERE AccSource=@AccSource AND EntityCode=@EntityCode AND GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            ' The converting-rule detail has four columns that can hold the code, and each is
            ' updated in its own statement. A detail row with the old code in both Ori_AccCode and
            ' OffSet_AccCode is therefore changed by two of the four statements.
            cSql = "UPDATE M_ConvertingRule_Setup_Detail SET     M_ConvertingRule_Setup_Detail.Ori_AccCode = @NewAccSource FROM M_ConvertingRule_Setup_Main A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Detail B WITH (NOLOCK) ON " & _
                 "     A.Fin_ConvertingRuleCode = B.Fin_ConvertingRuleCode WHERE GroupCode = '" & GroupId & "' AND EntityCode = @EntityCode AND " & _
                 "      Ori_AccCode = @AccSource"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE M_ConvertingRule_Setup_Detail SET     M_ConvertingRule_Setup_Detail.DebitRevised_AccCode = @NewAccSource FROM M_ConvertingRule_Setup_Main A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Detail B WITH (NOLOCK) ON " & _
                 "     A.Fin_ConvertingRuleCode = B.Fin_ConvertingRuleCode WHERE GroupCode = '" & GroupId & "' AND EntityCode = @EntityCode AND " & _
                 "      DebitRevised_AccCode = @AccSource"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE M_ConvertingRule_Setup_Detail SET     M_ConvertingRule_Setup_Detail.CreditRevised_AccCode = @NewAccSource FROM M_ConvertingRule_Setup_Main A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Detail B WITH (NOLOCK) ON " & _
                 "     A.Fin_ConvertingRuleCode = B.Fin_ConvertingRuleCode WHERE GroupCode = '" & GroupId & "' AND EntityCode = @EntityCode AND " & _
                 "      CreditRevised_AccCode = @AccSource"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE M_ConvertingRule_Setup_Detail SET     M_ConvertingRule_Setup_Detail.OffSet_AccCode = @NewAccSource FROM M_ConvertingRule_Setup_Main A WITH (NOLOCK) INNER JOIN M_ConvertingRule_Setup_Detail B WITH (NOLOCK) ON " & _
                 "     A.Fin_ConvertingRuleCode = B.Fin_ConvertingRuleCode WHERE GroupCode = '" & GroupId & "' AND EntityCode = @EntityCode AND " & _
                 "      OffSet_AccCode = @AccSource"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))


            ' The rounding-difference code in the two default tables is renamed in the same way,
            ' keyed on entity and group.
            cSql = "UPDATE Trx_AdvanceTBConverter_Default SET RoundingDiffCode =@NewAccSource WHERE RoundingDiffCode=@AccSource AND EntityCode=@EntityCode AND " & _
                   "      GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))

            cSql = "UPDATE Trx_JointVentureFormatTB_Default SET RoundingDiffCode =@NewAccSource WHERE RoundingDiffCode=@AccSource AND EntityCode=@EntityCode AND " & _
                   "      GroupCode='" & GroupId & "'"
            gf_ExecuteStoredProcedure(True, CommandType.Text, cSql, lf_AccountParameters(sEntityCode, sAccSource, sNewAccSourceCode, sNewDescription))
            ' The commit is reached only after all eleven updates have run without an exception,
            ' and only then does the function return True.
            gf_CommitTrans()
            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            ' After the rollback and the handler, control leaves the Try, and the function returns
            ' its default value of False.
            Exit Try
        End Try
    End Function

    ''' <summary>
    ''' Builds a new array of four NVarChar parameters on every call. An SqlParameter can belong to
    ''' only one parameter collection at a time, so reusing one array across commands would throw. A
    ''' Nothing argument is sent as an empty string instead of leaving the parameter without a
    ''' value.
    ''' </summary>
    Private Shared Function lf_AccountParameters(ByVal sEntityCode As String, ByVal sAccSource As String, ByVal sNewAccSourceCode As String, ByVal sNewDescription As String) As SqlParameter()
        Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.NVarChar)
        Dim prmAccSource As New SqlParameter("@AccSource", SqlDbType.NVarChar)
        Dim prmNewAccSource As New SqlParameter("@NewAccSource", SqlDbType.NVarChar)
        Dim prmNewDescription As New SqlParameter("@NewDescription", SqlDbType.NVarChar)
        prmEntityCode.Value = If(sEntityCode, String.Empty)
        prmAccSource.Value = If(sAccSource, String.Empty)
        prmNewAccSource.Value = If(sNewAccSourceCode, String.Empty)
        prmNewDescription.Value = If(sNewDescription, String.Empty)
        Return New SqlParameter() {prmEntityCode, prmAccSource, prmNewAccSource, prmNewDescription}
    End Function

End Class
#End Region

#Region "clsCOAFormula"
''' <summary>
''' Maintains formula rows for the current group through stored procedures, along with the grid and
''' lookups that the formula form uses.
''' </summary>
Public Class clsCOAFormula
    Inherits clsData

    ''' <summary>
    ''' As in the level-five class, these overrides have empty bodies and return their default
    ''' values; the overloads below do the work.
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
    ''' Fills the grid from a stored procedure scoped to gCompanyCode, hides the key columns, then
    ''' points the entity and level-one lookups at their group-filtered tables.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef cboGroup As FMerge_LookUp, _
                                     cboEntity As FMerge_LookUp, _
                                     ByRef cboCOALevelOne As FMerge_LookUp) As Boolean
        Try
            Dim dsTemp As DataSet
            Dim sProcName As String
            Dim prmParam As SqlParameter

            ' The group parameter is typed Int, and the value of gCompanyCode is converted to that
            ' type when the command runs.
            prmParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sProcName = "Finproc_M_COAFormulaSelect"

            prmParam.Value = gCompanyCode

            dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, prmParam)

            With dgvSummary.dgvData
                .DataSource = dsTemp.Tables(0)
                .Refresh()

                .Columns("Fin_COAFormulaCode").Visible = False
                .Columns("SubGroupCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Fin_COA_LevelOne_Code").Visible = False

                ' The Description column returned by the procedure holds the entity name, so it is
                ' headed Entity.
                .Columns("Description").HeaderText = "Entity"
                .Columns("FromAccCode").HeaderText = "From Accounts Code"
                .Columns("ToAccCode").HeaderText = "To Accounts Code"
                .Columns("Level_One_Desc").HeaderText = "COA - Level One"

                .Columns("Description").Width = 150
                .Columns("FromAccCode").Width = 90
                .Columns("ToAccCode").Width = 90
            End With

            'List Entity
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "'"

                .ReturnValue = "Description"

                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            'List COA Level One
            With cboCOALevelOne
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_LevelOne_Code, COA_LevelOne_Code, Description FROM M_COA_LevelOne WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"

                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one formula through its stored procedure. An empty code exits at once and returns
    ''' False without calling the database.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String) As Boolean
        Try
            Dim prmParam As SqlParameter
            Dim sProcName As String

            If sFinCode = "" Then
                Exit Function
            End If

            prmParam = New SqlParameter("@Fin_COAFormulaCode", SqlDbType.Int)
            sProcName = "Finproc_M_COAFormulaDelete"

            ' The code string goes into an Int parameter, so text that is not numeric fails when
            ' the command runs and is passed to the handler.
            prmParam.Value = sFinCode

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmParam)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts when sFinCode is empty and updates that formula otherwise, sending the group from
    ''' gCompanyCode with the caller's sub-group, entity, account codes and level-one code.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                             ByRef sSubGroup As String, _
                                             ByRef sEntity As String, _
                                             ByRef sFromAccCode As String, _
                                             ByRef sToAccCode As String, _
                                             ByRef sAccType As String, _
                                             ByRef sCOALevelOne As String) As Boolean
        Try
            Dim prmFin_COAFormulaCode As SqlParameter
            Dim prmGroupCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmFromAccCode As SqlParameter
            Dim prmToAccCode As SqlParameter
            Dim prmFin_AccountTypeCode As SqlParameter
            Dim prmsCOA_LevelOne As SqlParameter
            Dim prmFin_COAFormulaCodeReturn As SqlParameter
            Dim sProcName As String


            prmFin_COAFormulaCode = New SqlParameter("@Fin_COAFormulaCode", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmFromAccCode = New SqlParameter("@FromAccCode", SqlDbType.NVarChar, 100)
            prmToAccCode = New SqlParameter("@ToAccCode", SqlDbType.NVarChar, 100)
            prmFin_AccountTypeCode = New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            prmsCOA_LevelOne = New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            prmFin_COAFormulaCodeReturn = New SqlParameter("@Fin_COAFormulaCodeReturn", SqlDbType.Int)

            ' An insert sends 0 as the formula code and adds an output parameter for the new key.
            ' An update sends the existing code and has no output parameter.
            If sFinCode = "" Then
                sProcName = "Finproc_M_COAFormulaInsert"
                prmFin_COAFormulaCodeReturn.Direction = ParameterDirection.Output
                prmFin_COAFormulaCodeReturn.Value = ""
                prmFin_COAFormulaCode.Value = 0
            Else
                sProcName = "Finproc_M_COAFormulaUpdate"
                prmFin_COAFormulaCode.Value = sFinCode
            End If

            prmGroupCode.Value = gCompanyCode
            prmSubGroupCode.Value = sSubGroup
            prmEntityCode.Value = sEntity
            prmFromAccCode.Value = sFromAccCode
            prmToAccCode.Value = sToAccCode
            ' The account type parameter is always sent as 0.
            prmFin_AccountTypeCode.Value = 0
            prmsCOA_LevelOne.Value = sCOALevelOne

            ' IIf evaluates both of its branches, which is harmless here because both are plain
            ' variables. On an update the ninth argument is Nothing in place of the output
            ' parameter.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmFin_COAFormulaCode, prmGroupCode, prmSubGroupCode, prmEntityCode, _
                                      prmFromAccCode, prmToAccCode, prmFin_AccountTypeCode, prmsCOA_LevelOne, _
                                      IIf(sFinCode = "", prmFin_COAFormulaCodeReturn, Nothing))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads one formula row by code within the gCompanyCode group. A Nothing code is sent as an
    ''' empty string, which SQL Server then compares with Fin_COAFormulaCode.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As DataSet
        Try

            Dim cSql As String

            Dim prmFinCode As New SqlParameter("@Fin_COAFormulaCode", SqlDbType.NVarChar)
            prmFinCode.Value = If(sFinCode, String.Empty)

            cSql = "SELECT * FROM M_COAFormula WITH (NOLOCK) WHERE Fin_COAFormulaCode = @Fin_COAFormulaCode AND GroupCode = '" & gCompanyCode & "'"

            Return gf_ExecuteStoredProcedureDataSet(CommandType.Text, cSql, prmFinCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks that entity, from code, to code and account type are filled in, in that order, and
    ''' marks only the first empty one. The text is not trimmed, so a lookup holding only spaces
    ''' passes here.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef cboEntity As FMerge_LookUp, _
                                          ByRef cboFromAccCode As FMerge_LookUp, _
                                          ByRef cboToAccCode As FMerge_LookUp, _
                                          ByRef cboAccType As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboEntity.Text = "" Then
                ErrorProvider.SetError(cboEntity, gclsError.resourcesError.GetString("InvalidcboEntity"))
                gf_Validate = False
            ElseIf cboFromAccCode.Text = "" Then
                ErrorProvider.SetError(cboFromAccCode, gclsError.resourcesError.GetString("InvalidcboFromAccCode"))
                gf_Validate = False
            ElseIf cboToAccCode.Text = "" Then
                ErrorProvider.SetError(cboToAccCode, gclsError.resourcesError.GetString("InvalidcboToAccCode"))
                gf_Validate = False
            ElseIf cboAccType.Text = "" Then
                ErrorProvider.SetError(cboAccType, gclsError.resourcesError.GetString("InvalidcboAccType"))
                gf_Validate = False
            End If

            gf_Validate = gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Try
        End Try
    End Function

End Class
#End Region
