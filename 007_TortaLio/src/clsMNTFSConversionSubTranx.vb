' Maintains the records of M_Notes_ConversionSubTranx for the current group. Each record links a
' conversion rule (M_Notes_Conversion) and a sub-transaction (M_Notes_SubTranx) to its own code
' and description. Form setup binds the full list to a grid and gives the lookups their query
' pieces, and the sub-transaction lookup is rebuilt from whichever main category is selected.
' Validation is a chain that stops at the first failure: required fields, a duplicate-pair query,
' whitespace rules, then two code/description consistency queries. Save and delete read the stored
' code through gf_RetrieveExistingCode, write an audit entry, and only then run the stored
' procedure; an empty record key means a new record throughout.
Imports DralaNorBusiness
Imports DralaNorBusiness.clsError
Imports DralaNorBusiness.clsExtended

Public Class clsMNTFSConversionSubTranx
    Inherits DralaNorBusiness.clsData

#Region "Method Overloading - gf_IntializeForm"

#Region "gf_IntializeForm"
    ''' <summary>
    ''' Base override left empty; the overloads that take controls do the setup.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
#End Region

    ''' <summary>
    ''' Fills the summary grid with every record of the group, joined to its conversion rule and
    ''' sub-transaction for display text. It then hands the conversion-rule and main-category
    ''' lookups their connection, select, where and order pieces instead of data.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                     ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean

        Dim dsData As DataSet
        Dim strSQL As String

        Try
            ' Inner joins mean a record whose conversion rule or sub-transaction row is absent
            ' from those tables does not appear in the grid.
            strSQL = "SELECT Fin_Notes_ConversionSubCat_Code, A.Fin_Notes_Conversion_Code, " & _
                     "B.Code AS ConversionCode, B.Description AS ConversionDesc, " & _
                     "       A.Fin_Notes_SubTranx_Code, C.Code AS SubTranxCode, C.Description AS SubTranx, " & _
                     "A.Code, A.Description " & _
                     "FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                     "INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                     "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                     "     INNER JOIN M_Notes_SubTranx C WITH (NOLOCK) ON " & _
                     "A.Fin_Notes_SubTranx_Code = C.Fin_Notes_SubTranx_Code " & _
                     "WHERE A.GroupCode = '" & GroupId & "' " & _
                     "ORDER BY A.Code"

            dsData = gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                ' The Columns("...") calls below look columns up by the SELECT aliases, so
                ' renaming an alias makes them throw, and the catch block reports it.
                .DataSource = dsData.Tables(0)

                'repopulate the grid
                .Refresh()

                'hide the required columns
                .Columns("Fin_Notes_ConversionSubCat_Code").Visible = False
                ' Hidden key and code columns stay in the bound table and can still be read from a
                ' row; only the descriptive columns are shown.
                .Columns("Fin_Notes_Conversion_Code").Visible = False
                .Columns("ConversionCode").Visible = False
                .Columns("Fin_Notes_SubTranx_Code").Visible = False
                .Columns("SubTranxCode").Visible = False

                'assigned the required heard text 
                .Columns("ConversionDesc").HeaderText = "Conversion Rule Desc"
                .Columns("ConversionDesc").Width = 200
                .Columns("SubTranx").HeaderText = "Sub Transaction Desc"
                .Columns("SubTranx").Width = 200
                .Columns("Code").HeaderText = "Sub Tranx. CNV Code"
                .Columns("Code").Width = 120
                .Columns("Description").HeaderText = "Sub Transaction Conversion Desc"
                .Columns("Description").Width = 200
            End With

            With cboNTFSConversion
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_Conversion_Code, Code, Description " & _
                                    "FROM M_Notes_Conversion WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                ' The lookup displays Description, while other columns of the chosen row are read
                ' later by name through Text("column"), as validation and save do for
                ' Fin_Notes_Conversion_Code.
                .ReturnValue = "Description"
            End With

            With cboMainCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_MainTranx_Code, Code, Description " & _
                             "FROM M_Notes_MainTranx WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch eX As Exception
            gclsError.gf_ErrorHandler(eX)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the sub-transaction lookup so it offers only sub-transactions under the main
    ''' category now selected. It must run again after the main category changes; gf_RetrieveRecord
    ''' calls it between setting the main category and the sub-transaction.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                     ByRef cboSubCategory As DrateTix.FMerge_LookUp) As Boolean


        Try
            With cboSubCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_SubTranx_Code, Code, Description FROM M_Notes_SubTranx WITH (NOLOCK) "
                ' The selected main-category key has single quotes doubled before it is placed in
                ' the literal; for example, O'B becomes O''B.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                     "      Fin_Notes_MainTranx_Code = '" & Replace(cboMainCategory.Text("Fin_Notes_MainTranx_Code"), "'", "''") _
                                     & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With


        Catch eX As Exception
            gclsError.gf_ErrorHandler(eX)
        End Try


    End Function

#End Region

#Region "gf_Validate"

    ''' <summary>
    ''' Base override left empty; validation goes through the overload below.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean

    End Function

#Region "Top Member Level"

    ''' <summary>
    ''' Public validation entry for save. It checks the lookups, then the duplicate pair, then the
    ''' code and description text, then code and description consistency. It returns False at the
    ''' first failure with one error set. sFinSubCategoryCode is empty for a new record, or the key
    ''' of the record being edited so that record is not compared with itself.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef sFinSubCategoryCode As String) As Boolean

        Dim sFin_Notes_Conversion_Code As String
        Dim bIsValidate As Boolean
        Dim strCode As String
        Dim sFirstOrLast As String

        Try
            ' The nested overloads clear the provider again, which does no harm because every
            ' failure returns at once and leaves only its own error.
            ErrorProvider.Clear()
            bIsValidate = True

            If cboNTFSConversion.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSConversion, resourcesError.GetString("InvalidNTFSConversionRuleDesc"))
                Return False
            End If

            If cboSubCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCategory, resourcesError.GetString("TrxNotesJournalSubTranx"))
                Return False
            End If

            ' The pair check runs before the text boxes are examined, so a duplicate pair is
            ' reported even when code and description are still blank.
            If Not gf_Validate(ErrorProvider, cboNTFSConversion, cboSubCategory, sFinSubCategoryCode) Then
                Return False
            End If

            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("InvalidNTFSSubTranxConversionCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                Return False
            Else
                ' The untrimmed text is tested, so any space fails, leading or trailing included:
                ' " A1" and "A 1" are both rejected.
                strCode = txtSubCategoryCode.Text

                'Check the string contain space or not
                If strCode.Contains(" ") = True Then
                    ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("CodeWithSpace"))
                    Return False
                End If

                'If Description text not equal string.Empty only can go to IF statement
                If txtDescription.Text.Trim <> String.Empty Then

                    'Get the first character of string
                    sFirstOrLast = txtDescription.Text.Substring(0, 1)
                    ' Reached only with non-blank text, so both Substring reads have at least one
                    ' character. " Cash" fails here, "Cash " fails below, and "Cash In" passes.
                    If sFirstOrLast = " " Then
                        ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                        Return False
                    End If

                    'Get the last character of string
                    sFirstOrLast = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                    If sFirstOrLast = " " Then
                        ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                        Return False
                    End If
                End If
            End If

            ' The conversion key comes from the selected lookup row and is shared by both
            ' consistency checks.
            sFin_Notes_Conversion_Code = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")
            ' Type 0 rejects a code that another record under the same conversion rule already
            ' uses with a different description; type 1 rejects the reverse. With an existing
            ' A1/"Sales", A1/"Sales Out" fails type 0 and B2/"Sales" fails type 1. A1/"Sales"
            ' passes both, and only the pair check above stops it when the sub-transaction matches
            ' too.
            If Not gf_Validate(ErrorProvider, 0, sFin_Notes_Conversion_Code, _
                              txtSubCategoryCode, txtDescription, sFinSubCategoryCode) Then
                Return False
            End If

            If Not gf_Validate(ErrorProvider, 1, sFin_Notes_Conversion_Code, _
                               txtSubCategoryCode, txtDescription, sFinSubCategoryCode) Then
                Return False
            End If

            ' bIsValidate is not changed after it is set, so reaching this line returns True.
            Return bIsValidate
        Catch eX As Exception
            ' Exit Function returns the function's default, False; bIsValidate is a local and does
            ' not set the result.
            gclsError.gf_ErrorHandler(eX, False)
            bIsValidate = False

            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Fails when any other record of the group has the same conversion rule and sub-transaction
    ''' pair. Both keys are read by column name from the lookups' selected rows.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                 ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                 ByRef sFinCode As String) As Boolean

        Dim bIsValidate As Boolean
        Dim dsData As DataSet
        Dim strSQL As String
        Dim dtData As DataTable

        Try
            ErrorProvider.Clear()
            bIsValidate = True
            dsData = New DataSet()

            strSQL = "SELECT * " & _
                     "FROM M_Notes_ConversionSubTranx WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND " & _
                     "      Fin_Notes_Conversion_Code = '" & Replace(cboNTFSConversion.Text("Fin_Notes_Conversion_Code"), "'", "''") & "' AND " & _
                     "      Fin_Notes_SubTranx_Code = '" & Replace(cboSubCategory.Text("Fin_Notes_SubTranx_Code"), "'", "''") & "'"
            ' When editing, the record's own key is excluded. For example, editing key 15 when it
            ' is the only row with that pair returns no rows and passes; on insert the key is
            ' empty and every row counts.
            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_Notes_ConversionSubCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsData = gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        ' Both lookups are flagged because neither value clashes alone; only the
                        ' combination is taken.
                        ErrorProvider.SetError(cboNTFSConversion, resourcesError.GetString("RedundantNTFSSubTranxConversion"))
                        ErrorProvider.SetError(cboSubCategory, resourcesError.GetString("RedundantNTFSSubTranxConversion"))
                        Return False
                    End If
                    dtData = Nothing
                End If
            End With
            dsData = Nothing

            Return bIsValidate
        Catch eX As Exception
            gclsError.gf_ErrorHandler(eX, False)

            Return False
        End Try

    End Function

    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                 ByRef iType As Integer, _
                                 ByRef sFin_Notes_Conversion_Code As String, _
                                 ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                 ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean
        '[Comment] Check different between code and name
        '[Parameter]
        '1. ErrorProvider - Error Provider
        '2. Code/Description - Code/Description
        '3. iType - 0 Code 
        '           1 Description
        '[Return] Boolean
        Dim bIsValidate As Boolean
        Dim dsData As DataSet
        Dim strSQL As String
        Dim strWhere As String
        Dim dtData As DataTable
        Dim sCode As String
        Dim sDescription As String
        Dim sErrorMessage As String

        Try
            ErrorProvider.Clear()
            bIsValidate = True
            dsData = New DataSet()

            ' Both values are trimmed and have their quotes doubled here, so sCode and
            ' sDescription are ready only for the SQL literals below, not for display.
            sCode = txtSubCategoryCode.Text.Trim
            sCode = sCode.Replace("'", "''")
            sDescription = txtDescription.Text.Trim
            sDescription = sDescription.Replace("'", "''")

            strSQL = "SELECT * " & _
                     "FROM M_Notes_ConversionSubTranx WITH (NOLOCK) " & _
                     "WHERE GroupCode='" & GroupId & "' AND " & _
                     "Fin_Notes_Conversion_Code = '" & Replace(sFin_Notes_Conversion_Code, "'", "''") & "' AND "
            ' Type 0 matches the same code with a different description; type 1 matches a
            ' different code with the same description. Both are limited to one conversion rule,
            ' so other rules may reuse the code.
            If iType = 0 Then
                strSQL = strSQL & "Code = '" & sCode & "' AND Description <> '" & sDescription & "'"
            Else
                strSQL = strSQL & "Code <> '" & sCode & "' AND Description = '" & sDescription & "'"
            End If

            ' Excluding the edited record lets it change only its own description. For example,
            ' A1/"Sales" to A1/"Sales 2" finds no other A1 row and passes.
            If sFinCode <> "" Then
                strSQL = strSQL & " AND Fin_Notes_ConversionSubCat_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsData = gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        sErrorMessage = ""
                        If iType = 0 Then
                            sErrorMessage = "RedundantName"
                        Else
                            sErrorMessage = "redundantDescription"
                        End If
                        ' IIf evaluates both arguments, but they are plain control references, so
                        ' it simply picks the code box for type 0 and the description box
                        ' otherwise.
                        ErrorProvider.SetError(IIf(iType = 0, txtSubCategoryCode, txtDescription), _
                                               resourcesError.GetString(sErrorMessage))
                        Return False
                    End If
                    dtData = Nothing
                End If
            End With
            dsData = Nothing

            Return bIsValidate
        Catch eX As Exception
            gclsError.gf_ErrorHandler(eX, False)

            Return False
        End Try

    End Function

#End Region

#End Region

#Region "gf_SaveRecord"

    ''' <summary>
    ''' Base override left empty; saving goes through the overload below.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' An empty sFinCode inserts and any other value updates that key. The audit call must return
    ''' True before the stored procedure runs. It returns True after the procedure call; on an
    ''' exception the handler runs and the function falls through with its default, False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                  ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                  ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef sFormName As String) As Boolean

        Dim BIsSave As Boolean
        Dim param1 As SqlClient.SqlParameter
        Dim param2 As SqlClient.SqlParameter
        Dim param3 As SqlClient.SqlParameter
        Dim param4 As SqlClient.SqlParameter
        Dim param5 As SqlClient.SqlParameter
        Dim param6 As SqlClient.SqlParameter
        Dim param9 As SqlClient.SqlParameter
        Dim param10 As SqlClient.SqlParameter
        Dim strSPName As String
        Dim strFieldChanges As String
        Dim strMode As String = ""
        Dim strActivityNote As String = ""
        Dim strOldCode As String = ""

        Try
            BIsSave = True

            '1. Stored Procedure Parameter 
            param1 = New SqlClient.SqlParameter("@Fin_Notes_ConversionSubCat_Code", SqlDbType.Int)

            'just for save the FinCode even it is either new or edit
            param6 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            param2 = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            param3 = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            param4 = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            param5 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 200)
            param9 = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            param10 = New SqlClient.SqlParameter("@Fin_Notes_ConversionSubCat_ReturnCode", SqlDbType.Int)

            '2. Stored Procedure Name
            If sFinCode = "" Then
                strSPName = "Finproc_M_Notes_ConversionSubTranxInsert"
                ' The return-code parameter gets a value and output direction only here, and the
                ' procedure call below passes it only when sFinCode is empty.
                param10.Direction = ParameterDirection.Output
                param10.Value = ""
                param1.Value = 0
                strMode = "Insert"
            Else
                ' The stored code is read before saving so a change goes into the activity note.
                ' Old "A1" and new "A2" give: Code has been change from "A1" to "A2". The
                ' comparison is exact and untrimmed.
                strOldCode = gf_RetrieveExistingCode(sFinCode)

                If strOldCode <> txtSubCategoryCode.Text Then
                    strActivityNote = "Code has been change from """ & strOldCode & """ to """ & txtSubCategoryCode.Text & """"
                End If

                strSPName = "Finproc_M_Notes_ConversionSubTranxUpdate"
                param1.Value = sFinCode
                strMode = "Update"
            End If

            '3. Parameter Value
            param6.Value = GroupId
            ' Both keys come from the lookups' selected rows as strings and fill Int parameters,
            ' so they must hold integer text.
            param2.Value = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")
            param3.Value = cboSubCategory.Text("Fin_Notes_SubTranx_Code")
            param4.Value = txtSubCategoryCode.Text
            param5.Value = txtDescription.Text
            param9.Value = LoginId

            '4. Audit Trials Insert
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", _
                                               param4.Value, "", "", "", "", "", "", "", "", _
                                               strActivityNote, strMode, False, "") = False Then

                Return False
            End If

            '5. Run Store Procedure
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName _
                    , param1, param6, param2, param3, param4, param5, param9, _
                    IIf(sFinCode = "", param10, Nothing))

            Return BIsSave

        Catch ex As Exception
            BIsSave = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns "" when no row matches. A failed query is passed on to the caller.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        '[Comment] Retrieve the existing code from the database
        '[Return] gf_RetrieveExistingCode - Existing Code

        Dim dsData As DataSet
        Dim strSQL As String
        Dim dtData As DataTable
        Dim strCode As String = ""

        Try
            dsData = New DataSet()

            strSQL = "SELECT Code " & _
                     "FROM M_Notes_ConversionSubTranx WITH (NOLOCK) " & _
                     "WHERE GroupCode = '" & GroupId & "' AND " & _
                     "Fin_Notes_ConversionSubCat_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        ' Only the first row's Code is taken; with no row, strCode keeps its
                        ' initial empty value.
                        strCode = dtData.Rows(0)("Code")
                    End If
                    dtData = Nothing
                End If
            End With
            dsData = Nothing

            Return strCode
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#Region "gf_DeleteRecord"
    ''' <summary>
    ''' Base override left empty; deletion goes through the overload below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Deletes one record by key. The stored code is read first so the audit entry names the
    ''' deleted record, and a False audit result stops before the delete procedure runs. Exceptions
    ''' go to the handler and set the result to False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef sFormName As String) As Boolean

        Dim param1 As SqlClient.SqlParameter
        Dim strSPName As String
        Dim strOldCode As String = ""

        Try
            gf_DeleteRecord = True

            ' The function name was already set to True, so an empty key ends here and reports
            ' success without touching the database.
            If sFinSubCategoryCode = "" Then Exit Function

            strOldCode = gf_RetrieveExistingCode(sFinSubCategoryCode)

            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strOldCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                Return False
            End If

            '1. stored Procedure Parameter
            param1 = New SqlClient.SqlParameter("@Fin_Notes_ConversionSubCat_Code", SqlDbType.Int)

            '2. Stored Procedure Name
            strSPName = "Finproc_M_Notes_ConversionSubTranxDelete"

            '3. Parameter Value
            param1.Value = sFinSubCategoryCode

            '4. Run Store Procedure
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, param1)

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

#End Region

#Region "gf_RetrieveRecord"

    ''' <summary>
    ''' Base override left empty; loading goes through the overload below.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    ''' <summary>
    ''' Loads one record by key into the form's controls, returning True even when no row is found,
    ''' in which case the controls are left unchanged. The order of steps matters: set the
    ''' conversion rule and main category, rebuild the sub-transaction lookup from that main
    ''' category, then select the sub-transaction. Reversing the last two would select against a
    ''' list filtered by the previous main category.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, _
                                      ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                      ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                      ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                      ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean

        Dim dsData As DataSet
        Dim strSQL As String
        Dim dtData As DataTable

        Try
            gf_RetrieveRecord = True
            dsData = New DataSet()

            ' The record stores no main category, since save passes only the conversion and
            ' sub-transaction keys, so it is taken from the joined sub-transaction row.
            strSQL = "SELECT Fin_Notes_Conversion_Code, Fin_Notes_MainTranx_Code, " & _
                     "A.Fin_Notes_SubTranx_Code, A.Code, A.Description " & _
                     "FROM M_Notes_ConversionSubTranx A WITH (NOLOCK) " & _
                     "INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                     "     A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                     "WHERE A.GroupCode = '" & GroupId & "' AND " & _
                     "Fin_Notes_ConversionSubCat_Code = '" & Replace(sFinSubCategoryCode, "'", "''") & "'"
            dsData = gf_ExecuteDataset(strSQL)
            With dsData
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)

                    If dtData.Rows.Count > 0 Then
                        With dtData.Rows(0)
                            cboNTFSConversion.ReturnID(IsDBStrNull(.Item("Fin_Notes_Conversion_Code")), "Fin_Notes_Conversion_Code")
                            cboMainCategory.ReturnID(IsDBStrNull(.Item("Fin_Notes_MainTranx_Code")), "Fin_Notes_MainTranx_Code")

                            gf_IntializeForm(cboMainCategory, cboSubCategory)
                            cboSubCategory.ReturnID(IsDBStrNull(.Item("Fin_Notes_SubTranx_Code")), "Fin_Notes_SubTranx_Code")
                            ' The sub-transaction lookup is enabled because a main category is now
                            ' selected and the lookup has just been rebuilt.
                            cboSubCategory.Enabled = True

                            txtSubCategoryCode.Text = IsDBStrNull(.Item("Code"))
                            txtDescription.Text = IsDBStrNull(.Item("Description"))
                        End With
                    End If

                    dtData = Nothing
                End If
            End With
            dsData = Nothing

        Catch eX As Exception
            gclsError.gf_ErrorHandler(eX)
            gf_RetrieveRecord = False
        End Try

    End Function

#End Region

#Region "gf_ValidateUserSecurities"
    ''' <summary>
    ''' True checks save permission and False checks delete permission, both for the fixed form key
    ''' "NTFSSetup" and the user's group rather than the form name that save and delete pass to the
    ''' audit. An exception is reported without the flag the save path uses, and the result is
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                Return gf_ValidateAllowSaveForm("NTFSSetup", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("NTFSSetup", UserGroupId)
            End If
        Catch eX As Exception
            gclsError.gf_ErrorHandler(eX, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

End Class
