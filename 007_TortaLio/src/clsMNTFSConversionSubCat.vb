''' <summary>
''' Maintains records that pair a notes conversion rule with a notes sub category, each record
''' having its own code and description, always scoped to the current GroupId. The first form
''' initializer fills a summary grid from a three-table join and sets up the conversion-rule and
''' main-category lookups. The second initializer narrows the sub-category lookup to the chosen main
''' category, and record retrieval calls it between setting the main category and setting the sub
''' category. Validation runs blank and spacing checks, then a duplicate check on the
''' conversion/sub-category pair, then code and description clash checks within the same conversion
''' rule, each excluding the record being edited when its key is passed. Save and delete write an
''' audit trail entry first and only run their stored procedure when that entry succeeds, and
''' permission checks for both go through the form name "NTFSSetup".
''' </summary>
Public Class clsMNTFSConversionSubCat
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so they return the default of their type
    ''' (False or Nothing); the overloads taking the form's controls are the ones the form uses.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Binds the summary grid and prepares the two independent lookups; the sub-category lookup is
    ''' left to the other overload because it depends on the main category chosen.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                            ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                            ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean
        Try


            'Populate gridview with retrieved data
            Dim sSQL As String
            Dim ds As DataSet

            ' The surrogate keys and the joined codes are selected so each grid row carries them
            ' even though they are hidden below; the aliases ConversionCode, ConversionDesc,
            ' SubCatCode and SubCat exist because A, B and C all have Code and Description
            ' columns.
            sSQL = "SELECT Fin_Notes_ConversionSubCat_Code, A.Fin_Notes_Conversion_Code, B.Code AS ConversionCode, " + _
                        "B.Description AS ConversionDesc, " + _
                       "       A.Fin_Notes_SubCategory_Code, C.Code AS SubCatCode, C.Description AS SubCat, " + _
                       "A.Code, A.Description FROM M_Notes_ConversionSubCat A WITH (NOLOCK) INNER JOIN M_Notes_Conversion B WITH (NOLOCK) " + _
                       "ON      A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " + _
                       "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON A.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code " + _
                       "WHERE A.GroupCode = '" & FMergeBusiness.clsData.GroupId & "' " + _
                       "ORDER BY A.Code"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' Column names used below must match the aliases in the SELECT; a renamed alias
                ' makes Columns(...) return Nothing, the property set throws, and the Catch hands
                ' the exception to the error handler with the grid only partly formatted.
                .DataSource = ds.Tables(0)

                .Refresh()

                ' Keys and codes stay in the bound table for callers that read the selected row,
                ' but only descriptions and this record's own code and description are shown.
                .Columns("Fin_Notes_ConversionSubCat_Code").Visible = False
                .Columns("Fin_Notes_Conversion_Code").Visible = False
                .Columns("ConversionCode").Visible = False
                .Columns("Fin_Notes_SubCategory_Code").Visible = False
                .Columns("SubCatCode").Visible = False

                .Columns("ConversionDesc").HeaderText = "Conversion Rule Desc"
                .Columns("ConversionDesc").Width = 200

                .Columns("SubCat").HeaderText = "Sub Category Desc"
                .Columns("SubCat").Width = 200

                .Columns("Code").HeaderText = "Sub Cate. Conversion Code"
                .Columns("Code").Width = 150

                .Columns("Description").HeaderText = "Sub Category Conversion Desc"
                .Columns("Description").Width = 200
            End With

            ' The lookup receives its query, filter and sort as separate pieces plus a connection
            ' string; Description is set as its ReturnValue so it matches the descriptions shown
            ' in the grid.
            With cboNTFSConversion
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_Conversion_Code, Code, Description FROM M_Notes_Conversion WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            With cboMainCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_MainCategory_Code, Code, Description FROM M_Notes_MainCategory WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Must be called again whenever the main category changes, because the filter is built once
    ''' from the main category key read through cboMainCategory.Text("Fin_Notes_MainCategory_Code")
    ''' at call time.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboSubCategory
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Notes_SubCategory_Code, Code, Description FROM M_Notes_SubCategory WITH (NOLOCK) "
                ' The key is passed through gf_EscapeQuotes, so a missing value becomes an empty
                ' string inside the quotes rather than failing the string concatenation.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND " & _
                               "      Fin_Notes_MainCategory_Code = '" & gf_EscapeQuotes(cboMainCategory.Text("Fin_Notes_MainCategory_Code")) & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and the first failure sets one error and returns False, so at
    ''' most one field is flagged per call; sFinSubCategoryCode is empty for a new record and holds
    ''' the edited record's key otherwise, which the duplicate queries exclude.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                          ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                          ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                          ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                          ByRef sFinSubCategoryCode As String) As Boolean
        Dim sFin_Notes_Conversion_Code As String
        Try

            'Clear error first
            ErrorProvider.Clear()

            'Set Default Validation value to TRUE
            gf_Validate = True

            'Validate empty fields here first, then perform field content validation.



            'Validate Blank Fields
            If cboNTFSConversion.Text.Trim = "" Then
                ' Message texts come from the resourcesError resource set by key; only the key
                ' names appear in code.
                ErrorProvider.SetError(cboNTFSConversion, resourcesError.GetString("InvalidNTFSConversionRuleDesc"))
                gf_Validate = False
                Exit Function
            End If

            If cboSubCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCategory, resourcesError.GetString("TrxNotesJournalSubCat"))
                gf_Validate = False
                Exit Function
            End If

            ' The pair duplicate check runs only after both lookups are known to be non-blank,
            ' since its query reads their key columns.
            If gf_Validate(ErrorProvider, cboNTFSConversion, cboSubCategory, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("InvalidNTFSSubCatConversionCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Check Space here for Code
            Dim sText As String
            ' sText is reused as scratch space, first for the whole code and later for single
            ' characters of the description.
            sText = txtSubCategoryCode.Text

            ' Only the space character is tested, so a code such as "SC 01" fails while codes with
            ' other whitespace characters pass this check.
            If sText.Contains(" ") = True Then
                ErrorProvider.SetError(txtSubCategoryCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            'Check space in front and at the back for Description
            If txtDescription.Text.Trim <> "" Then
                ' The blank check at the Description step already exited for an all-space value,
                ' so the text has at least one character and both Substring calls stay in range;
                ' for example " Sales" fails here and "Sales " fails at the last-character test.
                sText = txtDescription.Text.Substring(0, 1)

                If sText = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sText = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                If sText = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The conversion rule key scopes the code and description checks, so the same code may
            ' exist under a different conversion rule.
            sFin_Notes_Conversion_Code = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")

            ' iType 0 runs the code check and iType 1 the description check; each overload call
            ' clears the ErrorProvider first, which is harmless here because every earlier failure
            ' has already exited.
            If Me.gf_Validate(ErrorProvider, 0, sFin_Notes_Conversion_Code, txtSubCategoryCode, txtDescription, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If Me.gf_Validate(ErrorProvider, 1, sFin_Notes_Conversion_Code, txtSubCategoryCode, txtDescription, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' The error handler is called with False as its second argument here, unlike the save
            ' path, and any exception counts as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for another row in the group with the same conversion key and sub-category key; any
    ''' row found flags both lookups with the same message.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                            ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                            ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                            ByRef sFinCode As String) As Boolean

        Dim sSQL As String
        Dim ds As DataSet
        Dim dt As DataTable
        Try
            'Clear error first
            ErrorProvider.Clear()

            'Set Default Validation value to TRUE
            gf_Validate = True

            'execute data
            ds = New DataSet

            sSQL = "SELECT * FROM M_Notes_ConversionSubCat WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                       "      Fin_Notes_Conversion_Code = '" & gf_EscapeQuotes(cboNTFSConversion.Text("Fin_Notes_Conversion_Code")) & "' AND " & _
                       "      Fin_Notes_SubCategory_Code = '" & gf_EscapeQuotes(cboSubCategory.Text("Fin_Notes_SubCategory_Code")) & "'"

            If sFinCode <> "" Then
                ' When editing, the record's own row is excluded, so saving record 12 unchanged
                ' finds no rows and passes, while a new record with the same pair as record 12
                ' finds one row and fails.
                sSQL += " AND Fin_Notes_ConversionSubCat_Code <> '" & gf_EscapeQuotes(sFinCode) & "'"
            End If

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            'checking
            With ds
                ' Both the table-count and row-count guards are needed so an empty result set
                ' leaves the result at True.
                If .Tables.Count > 0 Then
                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then
                        ErrorProvider.SetError(cboNTFSConversion, resourcesError.GetString("RedundantNTFSSubCatConversion"))
                        ErrorProvider.SetError(cboSubCategory, resourcesError.GetString("RedundantNTFSSubCatConversion"))

                        gf_Validate = False
                        Exit Function
                    End If
                    dt = Nothing
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Both modes look only at rows of the same group and conversion rule: mode 0 finds rows with
    ''' the same code but a different description, mode 1 rows with a different code but the same
    ''' description.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                            ByRef iType As Integer, _
                                            ByRef sFin_Notes_Conversion_Code As String, _
                                            ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                            ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                            ByRef sFinCode As String) As Boolean

        Dim sSQL As String
        Dim ds As DataSet
        Dim dt As DataTable
        Dim sCode As String
        Dim sDesc As String
        Dim sSubString As String

        Try
            'Clear error first
            ErrorProvider.Clear()

            'Set Default Validation value to TRUE
            gf_Validate = True

            'execute data
            ds = New DataSet

            sCode = txtSubCategoryCode.Text.Trim
            ' Values are trimmed before comparison and single quotes are doubled for the SQL
            ' literal, so "O'Brien " is compared as 'O''Brien'.
            sCode = sCode.Replace("'", "''")

            sDesc = txtDescription.Text.Trim
            sDesc = sDesc.Replace("'", "''")

            sSQL = "SELECT * FROM M_Notes_ConversionSubCat WITH (NOLOCK) WHERE" & _
                  " GroupCode='" & GroupId & "' AND Fin_Notes_Conversion_Code = '" & gf_EscapeQuotes(sFin_Notes_Conversion_Code) & "' AND "

            If iType = 0 Then
                sSQL += "Code = '" & sCode & "' AND " & _
                        "Description <> '" & sDesc & "'"
            Else
                sSQL += "Code <> '" & sCode & "' AND " & _
                        "Description = '" & sDesc & "'"
            End If

            If sFinCode <> "" Then
                ' As in the pair check, the edited record's own row is excluded so its current
                ' code and description do not clash with themselves.
                sSQL += " AND Fin_Notes_ConversionSubCat_Code <> '" & gf_EscapeQuotes(sFinCode) & "'"
            End If


            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            'checking
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)

                    If dt.Rows.Count > 0 Then
                        sSubString = ""

                        If iType = 0 Then
                            ' The resource key and the control flagged both follow iType, so a
                            ' code clash marks the code box and a description clash marks the
                            ' description box.
                            sSubString = "RedundantName"
                        Else
                            sSubString = "redundantDescription"
                        End If

                        ErrorProvider.SetError(IIf(iType = 0, txtSubCategoryCode, txtDescription), resourcesError.GetString(sSubString))
                        gf_Validate = False
                        Exit Function
                    End If
                    dt = Nothing
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' An empty sFinCode selects the insert procedure and any other value the update procedure
    ''' keyed by it; the audit trail entry is written before the procedure and a failed audit write
    ''' stops the save.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef sFormName As String) As Boolean


        Dim sProcName As String
        Dim sOldCode As String
        Dim sAuditTrialMessage As String
        Dim sAction As String
        Dim prmFinCode As SqlClient.SqlParameter
        Dim prmGroupID As SqlClient.SqlParameter
        Dim prmConversion As SqlClient.SqlParameter
        Dim prmSubCategory As SqlClient.SqlParameter
        Dim prmCode As SqlClient.SqlParameter
        Dim prmDescription As SqlClient.SqlParameter
        Dim prmLoginId As SqlClient.SqlParameter
        Dim prmReturnCode As SqlClient.SqlParameter
        Try

            'Assign blank value
            sAction = ""
            sAuditTrialMessage = ""
            sOldCode = ""
            gf_SaveRecord = True

            'Create object
            prmFinCode = New SqlClient.SqlParameter("@Fin_Notes_ConversionSubCat_Code", SqlDbType.Int)
            prmGroupID = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            prmConversion = New SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            prmSubCategory = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            prmCode = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmLoginId = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            prmReturnCode = New SqlClient.SqlParameter("@Fin_Notes_ConversionSubCat_ReturnCode", SqlDbType.Int)

            'assign value

            If sFinCode = "" Then
                ' On insert the key parameter is 0 and an extra output parameter for the return
                ' code is set up; only the insert call includes it in the array.
                sProcName = "Finproc_M_Notes_ConversionSubCatInsert"
                prmReturnCode.Direction = ParameterDirection.Output
                prmReturnCode.Value = ""
                prmFinCode.Value = 0

                'New
                sAction = "Insert"
            Else
                'Retrieve old code
                sOldCode = gf_RetrieveExistingCode(sFinCode)

                'Check the old code is different compared with old record, if yes put in comment section
                If sOldCode <> txtSubCategoryCode.Text Then
                    ' The comparison uses the untrimmed text box value and is case-sensitive, so
                    ' "sc01" against "SC01" also produces a message.
                    sAuditTrialMessage = "Code has been change from " & Chr(34) & sOldCode & Chr(34) & " to " & Chr(34) & txtSubCategoryCode.Text & Chr(34)
                End If

                sProcName = "Finproc_M_Notes_ConversionSubCatUpdate"
                prmFinCode.Value = sFinCode
                'Update
                sAction = "Update"
            End If

            prmGroupID.Value = GroupId
            ' Conversion and sub-category keys are read from the lookups through their key-column
            ' names, matching the columns named in the lookups' queries.
            prmConversion.Value = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")
            prmSubCategory.Value = cboSubCategory.Text("Fin_Notes_SubCategory_Code")
            prmCode.Value = txtSubCategoryCode.Text
            prmDescription.Value = txtDescription.Text
            prmLoginId.Value = LoginId

            ' The audit entry records the form name, the new code, the change message and the
            ' action ("Insert" or "Update"); all other fields are passed empty.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", sAuditTrialMessage, sAction, False, "") Then
                gf_SaveRecord = False
                Exit Function
            End If


            ' For an update the last array element is Nothing from the IIf; the result of the
            ' procedure call is not checked, so the method reports True unless an exception is
            ' raised.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, New SqlClient.SqlParameter() {prmFinCode, _
                                                                                     prmGroupID, _
                                                                                     prmConversion, _
                                                                                     prmSubCategory, _
                                                                                     prmCode, _
                                                                                     prmDescription, _
                                                                                     prmLoginId, _
                                                                                     IIf(sFinCode = "", prmReturnCode, Nothing)})

        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Returns the record's current code for the audit trail, or an empty string when no row
    ''' matches in the group or when any exception occurs.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Dim sSQL As String
        Dim ds As DataSet
        Dim dt As DataTable

        Try
            'Assign blank value
            gf_RetrieveExistingCode = ""

            'execute data
            ds = New DataSet

            sSQL = "SELECT Code FROM M_Notes_ConversionSubCat WITH (NOLOCK) WHERE GroupCode = '" & _
                    GroupId & "' AND Fin_Notes_ConversionSubCat_Code = '" & gf_EscapeQuotes(sFinCode) & "'"

            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)


            'checking
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Only the first row is read; the key and group filter is expected to
                        ' match a single record.
                        gf_RetrieveExistingCode = dt.Rows(0)("Code")
                    End If
                    dt = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''' <summary>
    ''' An empty key returns True without touching the database; otherwise the code is looked up
    ''' first so the "Delete" audit entry can name it, and the delete runs only if that entry
    ''' succeeds.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef sFormName As String) As Boolean
        Dim prmFinCode As SqlClient.SqlParameter
        Dim sProcName As String
        Dim sOldCode As String

        Try
            gf_DeleteRecord = True

            sOldCode = ""

            If sFinSubCategoryCode = "" Then
                Exit Function
            Else
                sOldCode = gf_RetrieveExistingCode(sFinSubCategoryCode)

                If Not gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                    gf_DeleteRecord = False
                    Exit Function
                End If
            End If


            prmFinCode = New SqlClient.SqlParameter("@Fin_Notes_ConversionSubCat_Code", SqlDbType.Int)
            prmFinCode.Value = sFinSubCategoryCode

            sProcName = "Finproc_M_Notes_ConversionSubCatDelete"

            ' This call uses the overload with a leading True argument, unlike the save path, and
            ' passes only the key parameter.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, New SqlClient.SqlParameter() {prmFinCode})

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function


    ''' <summary>
    ''' Loads one record into the edit controls; when no row matches, the controls are left as they
    ''' were and the result stays True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, _
                              ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                              ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                              ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                              ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                              ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean

        Dim sSQL As String
        Dim ds As DataSet
        Try
            gf_RetrieveRecord = True

            'create object
            ds = New DataSet

            'Retrieve master data
            sSQL = "SELECT Fin_Notes_Conversion_Code, Fin_Notes_MainCategory_Code, A.Fin_Notes_SubCategory_Code, " & _
                   "A.Code, A.Description FROM M_Notes_ConversionSubCat A WITH (NOLOCK) INNER JOIN M_Notes_SubCategory B WITH (NOLOCK) " & _
                   "ON      A.Fin_Notes_SubCategory_Code = B.Fin_Notes_SubCategory_Code " & _
                   "WHERE A.GroupCode = '" & GroupId & "' AND Fin_Notes_ConversionSubCat_Code = '" & gf_EscapeQuotes(sFinSubCategoryCode) & "'"

            'execute data
            ds = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)

            'to populate dataset information into user interface
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                'retrieve information from master table
                                cboNTFSConversion.ReturnID(IsDBStrNull(.Item("Fin_Notes_Conversion_Code")), "Fin_Notes_Conversion_Code")
                                ' Each lookup is positioned through ReturnID with the stored key
                                ' and the name of its key column.
                                cboMainCategory.ReturnID(IsDBStrNull(.Item("Fin_Notes_MainCategory_Code")), "Fin_Notes_MainCategory_Code")

                                ' The order matters: the main category is set first, the
                                ' sub-category lookup is rebuilt for it, and only then is the sub
                                ' category set; setting it earlier would apply it against the
                                ' previous filter.
                                gf_IntializeForm(cboMainCategory, cboSubCategory)
                                cboSubCategory.ReturnID(IsDBStrNull(.Item("Fin_Notes_SubCategory_Code")), "Fin_Notes_SubCategory_Code")
                                ' The sub-category lookup is enabled here because a main category
                                ' is now known for it.
                                cboSubCategory.Enabled = True
                                txtSubCategoryCode.Text = IsDBStrNull(.Item("Code"))
                                txtDescription.Text = IsDBStrNull(.Item("Description"))
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    Private Function gf_EscapeQuotes(ByVal oValue As Object) As String
        ' Convert.ToString turns Nothing into an empty string and single quotes are doubled, so
        ' "A'B" becomes "A''B" for use inside a quoted SQL literal.
        Return Convert.ToString(oValue).Replace("'", "''")
    End Function

    ''' <summary>
    ''' blnIsSave True checks save permission and False checks delete permission, both for form
    ''' "NTFSSetup" and the current UserGroupId; any exception denies the action.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("NTFSSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("NTFSSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
End Class
