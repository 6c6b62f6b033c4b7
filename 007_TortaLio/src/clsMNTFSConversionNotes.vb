' Maintains conversion note records, each tying one conversion rule and one NTFS template to a
' code and description, with every query limited to the current group. The form calls
' gf_IntializeForm to fill the summary grid and configure the two lookups, then gf_RetrieveRecord
' to load one record into the edit controls. The public gf_Validate runs before gf_SaveRecord, and
' gf_ValidateUserSecurities guards saving and deleting. Throughout, an empty record key (sFinCode)
' means a new record and a non-empty one means the record being edited. Group, login and
' connection come from shared clsData and clsConnection members.
#Region "   Imports Statements"

Imports FMergeBusiness ' Include FMergeBusiness functions
Imports ValsaNo
Imports System.Data.SqlClient

#End Region

#Region "   Class : clsMNTFSConversionNotes"

''' <summary>
''' The form hands its own controls to the Overloads methods below, so this class reads and writes
''' the screen directly. GroupId, LoginId, UserGroupId and the permission checks are read from
''' clsData.
''' </summary>
Public Class clsMNTFSConversionNotes : Inherits clsData


#Region "   Base Overrides"

    ''' <summary>
    ''' The parameterless overrides required by clsData do nothing here and report failure (False or
    ''' Nothing); callers must use the overloads that take the form's controls.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        Return False
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
        Return False
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        Return False
    End Function

    Public Overrides Function gf_Validate() As Boolean
        Return False
    End Function

#End Region


#Region "   Method : gf_IntializeForm"

    ''--------------------------------------------------------------------------------------
    ''Purpose: Get Notes conversion notes info 
    ''
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp) As Boolean
        Dim dsNotesConvesionNotes As DataSet
        Dim sSql As String

        Try

            ' Joins each note to its rule (B) and template (C) so the grid can show their
            ' descriptions. Rows are sorted by rule code, then template code, then note code.
            ' Because these are inner joins, a note whose rule or template row is absent is not
            ' listed.
            sSql = "SELECT Fin_Notes_ConversionNotes_Code, A.Fin_Notes_Conversion_Code, B.Code AS ConversionCode, " & _
                        "B.Description AS ConversionDesc, " & _
                        "       A.Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description, A.Code, A.Description " & _
                        "FROM M_Notes_ConvesionNotes A WITH (NOLOCK) INNER JOIN M_Notes_Conversion B WITH (NOLOCK) ON " & _
                        "     A.Fin_Notes_Conversion_Code = B.Fin_Notes_Conversion_Code " & _
                        "     INNER JOIN M_NotesV2_Setup_Main C WITH (NOLOCK) ON A.Fin_Notes_Code = C.Fin_Notes_Code WHERE A.GroupCode = @GroupCode ORDER BY B.Code, Notes_Main_Code, A.Code"


            dsNotesConvesionNotes = lf_ExecuteDataset(sSql, lf_Param("@GroupCode", GroupId))

            With dgvSummary.dgvData
                ' Binding the first table replaces whatever the grid held. The column names used
                ' below must match the aliases in the SELECT; a renamed column raises an exception
                ' that is caught below.
                .DataSource = dsNotesConvesionNotes.Tables(0)
                .Refresh()
                ' Key and code columns stay in the data source so the form can still read them,
                ' but they are hidden. Only the rule description, template description, note code
                ' and note description remain visible.
                .Columns("Fin_Notes_ConversionNotes_Code").Visible = False
                .Columns("Fin_Notes_Conversion_Code").Visible = False
                .Columns("ConversionCode").Visible = False
                .Columns("Fin_Notes_Code").Visible = False
                .Columns("Notes_Main_Code").Visible = False

                .Columns("ConversionDesc").HeaderText = "Conversion Rule Description"
                .Columns("ConversionDesc").Width = 200
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
                .Columns("Notes_Main_Description").Width = 200

                .Columns("Code").HeaderText = "Template Conversion Code"
                .Columns("Code").Width = 160
                .Columns("Description").HeaderText = "Template Conversion Description"
                .Columns("Description").Width = 200
            End With

            ' The lookups are only configured here with a connection, query parts and the column
            ' to display; this method does not run their queries.
            With cboNTFSConversion
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Conversion_Code, Code, Description FROM M_Notes_Conversion WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"

            End With

            With cboNTFSTemplate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With

            ' Reached only when every step succeeded; after an exception the function keeps its
            ' default value of False.
            gf_IntializeForm = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function

        End Try

    End Function

#End Region


#Region "   Method : gf_Validate"

    ''--------------------------------------------------------------------------------------
    ''Purpose: Validate the input of the Notes conversion notes
    ''
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinSubCategoryCode As String) As Boolean
        Dim sFin_Notes_Conversion_Code As String
        Dim sCode As String
        Dim sDescription As String

        Try

            ' Clears marks left by a previous attempt. Each helper overload clears again before
            ' its query, but no mark is lost, because every failing check returns at once.
            ErrorProvider.Clear()
            ' The result starts as True, so passing every check returns True. Each failed check
            ' sets one error mark and returns False, so the user sees only the first problem
            ' found.
            gf_Validate = True

            ''------------------------
            ''Validate Conversion Rule and Template
            ''------------------------
            If cboNTFSConversion.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSConversion, clsError.resourcesError.GetString("InvalidNTFSConversionRuleDesc"))
                Return False
            End If
            If cboNTFSTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSTemplate, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If
            ' Checks the rule/template pair for duplicates before the text fields are checked.
            ' sFinSubCategoryCode holds the key of the record being edited, or "" for a new one.
            If Not gf_Validate(ErrorProvider, cboNTFSConversion, cboNTFSTemplate, sFinSubCategoryCode) Then
                Return False
            End If

            ''------------------------
            ''Validate Code
            ''------------------------
            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("InvalidNotesConversionCode"))
                Return False
            End If

            ''------------------------
            ''Validate Description
            ''------------------------
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If


            ' The untrimmed text is tested, so a space anywhere fails, including a leading or
            ' trailing one. For example, "AB C", " ABC" and "ABC " all get CodeWithSpace.
            Dim sSubCategoryCode As String = txtSubCategoryCode.Text

            If sSubCategoryCode.Contains(" ") = True Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If
            ''------------------------
            ''Validate space in front and back of Description
            ''------------------------
            If txtDescription.Text.Trim <> "" Then
                ' This block is reached only when the text holds a non-space character, so both
                ' Substring calls have at least one character to read. For example, " Fees" fails
                ' the first check and "Fees " fails the second.
                Dim sSubStr As String = txtDescription.Text.Substring(0, 1)
                If sSubStr = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                sSubStr = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sSubStr = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            ' The key of the selected rule, used by both the code query and the description query
            ' below.
            sFin_Notes_Conversion_Code = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")

            ' iType 0 looks for a clashing code and iType 1 for a clashing description. Because of
            ' this order, a code clash is reported before a description clash.
            If Not gf_Validate(ErrorProvider, 0, sFin_Notes_Conversion_Code, txtSubCategoryCode, txtDescription, sFinSubCategoryCode) Then Return False
            If Not gf_Validate(ErrorProvider, 1, sFin_Notes_Conversion_Code, txtSubCategoryCode, txtDescription, sFinSubCategoryCode) Then Return False


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
            Exit Function
        End Try

    End Function

    ''--------------------------------------------------------------------------------------
    ''Purpose: Validate existence of duplicated data
    ''
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean

        Dim dsSubCategory As DataSet
        Dim sSql As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True
            dsSubCategory = New DataSet

            ' A rule and template pair may appear only once per group. For example, if rule 5 with
            ' template 8 already exists, choosing 5 and 8 again returns that row.
            sSql = "SELECT * FROM M_Notes_ConvesionNotes WITH (NOLOCK)" & _
                    " WHERE GroupCode = @GroupCode AND " & _
                    "      Fin_Notes_Conversion_Code = @Fin_Notes_Conversion_Code AND " & _
                    "      Fin_Notes_Code = @Fin_Notes_Code"

            ' When editing, the record's own row is excluded, so saving it unchanged is not
            ' treated as a duplicate. For a new record the filter is left out; the parameter is
            ' still sent, but the query does not reference it.
            If sFinCode <> "" Then
                sSql = sSql & " AND Fin_Notes_ConversionNotes_Code <> @Fin_Notes_ConversionNotes_Code"
            End If

            dsSubCategory = lf_ExecuteDataset(sSql, _
                                              lf_Param("@GroupCode", clsData.GroupId), _
                                              lf_Param("@Fin_Notes_Conversion_Code", cboNTFSConversion.Text("Fin_Notes_Conversion_Code")), _
                                              lf_Param("@Fin_Notes_Code", cboNTFSTemplate.Text("Fin_Notes_Code")), _
                                              lf_Param("@Fin_Notes_ConversionNotes_Code", sFinCode))


            With dsSubCategory
                ' Any matching row fails the check, and both lookups are marked with the same
                ' message.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboNTFSConversion, clsError.resourcesError.GetString("RedundantTemplateConversion"))
                            ErrorProvider.SetError(cboNTFSTemplate, clsError.resourcesError.GetString("RedundantTemplateConversion"))
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
            Exit Function
        End Try
    End Function
    ''--------------------------------------------------------------------------------------
    ''Purpose: Validate existence of duplicated data
    ''
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef sFin_Notes_Conversion_Code As String, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean

        Dim dsSubCategory As DataSet
        Dim sSql As String
        Dim sCode As String
        Dim sDescription As String
        Dim sError As String

        Try

            ErrorProvider.Clear()
            gf_Validate = True
            dsSubCategory = New DataSet
            ' The trimmed values are compared, while gf_SaveRecord stores the text as typed. The
            ' earlier checks in the public gf_Validate have already rejected codes with spaces and
            ' descriptions with leading or trailing spaces.
            sCode = txtSubCategoryCode.Text.Trim
            sDescription = txtDescription.Text.Trim
            sSql = "SELECT * FROM M_Notes_ConvesionNotes WITH (NOLOCK) WHERE GroupCode=@GroupCode" & _
                        " AND Fin_Notes_Conversion_Code = @Fin_Notes_Conversion_Code AND "

            ' Example: an existing row under rule 5 has code "N1" and description "Notes one".
            ' Entering "N1" / "Other" matches the iType 0 query (same code, different
            ' description), giving RedundantName. Entering "N2" / "Notes one" matches iType 1,
            ' giving redundantDescription.
            If iType = 0 Then
                sSql = sSql & "Code = @Code AND Description <> @Description"
            Else
                sSql = sSql & "Code <> @Code AND Description = @Description"
            End If

            ' The record being edited is excluded here as well, so its own code and description
            ' never count against it.
            If sFinCode <> "" Then
                sSql = sSql & " AND Fin_Notes_ConversionNotes_Code <> @Fin_Notes_ConversionNotes_Code"
            End If

            dsSubCategory = lf_ExecuteDataset(sSql, _
                                              lf_Param("@GroupCode", clsData.GroupId), _
                                              lf_Param("@Fin_Notes_Conversion_Code", sFin_Notes_Conversion_Code), _
                                              lf_Param("@Code", sCode), _
                                              lf_Param("@Description", sDescription), _
                                              lf_Param("@Fin_Notes_ConversionNotes_Code", sFinCode))

            With dsSubCategory
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sError = ""

                            If iType = 0 Then
                                sError = "RedundantName"
                            Else
                                sError = "redundantDescription"
                            End If
                            ' IIf picks which field to mark: the code box for iType 0 and the
                            ' description box for iType 1, matching the resource key chosen above.
                            ErrorProvider.SetError(IIf(iType = 0, txtSubCategoryCode, txtDescription), clsError.resourcesError.GetString(sError))
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
            Exit Function
        End Try
    End Function
#End Region


#Region "   Method : gf_SaveRecord"

    ''--------------------------------------------------------------------------------------
    ''Purpose: Save Notes conversion notes into database
    ''
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean
        Dim prmFin_Notes_Conversion As SqlParameter
        Dim prmFin_Notes_Code As SqlParameter
        Dim prmGroupCode As SqlParameter
        Dim prmFin_Rep_Journal_Code As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmLoginID As SqlParameter
        Dim prmFin_Notes_ConversionNotes_ReturnCode As SqlParameter
        Dim strStoredProcedure As String
        Dim strStatus As String = ""
        Dim strDescription As String = ""
        Dim strExistingCode As String = ""

        Try
            gf_SaveRecord = True


            ' prmFin_Rep_Journal_Code carries the note's own key under
            ' @Fin_Notes_ConversionNotes_Code. The remaining parameters are filled below after the
            ' insert or update branch is chosen.
            prmFin_Rep_Journal_Code = New SqlParameter("@Fin_Notes_ConversionNotes_Code", SqlDbType.Int)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFin_Notes_Conversion = New SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            prmFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            prmCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            prmLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            prmFin_Notes_ConversionNotes_ReturnCode = New SqlParameter("@Fin_Notes_ConversionNotes_ReturnCode", SqlDbType.Int)

            'Insert
            If sFinCode = "" Then
                ' On insert, the key is sent as 0, and the return-code parameter is marked as
                ' output so it can be added to the call.
                strStoredProcedure = "Finproc_M_Notes_ConvesionNotesInsert"
                prmFin_Notes_ConversionNotes_ReturnCode.Direction = ParameterDirection.Output
                prmFin_Notes_ConversionNotes_ReturnCode.Value = ""
                prmFin_Rep_Journal_Code.Value = 0
                strStatus = "Insert"
            Else 'Update
                ''Check if code has been change or not
                strExistingCode = gf_RetrieveExistingCode(sFinCode)
                ' Compares the stored code with the typed code to build the audit text. Example:
                ' stored "A1" and typed "A2" give: Code has been change from "A1" to "A2". If the
                ' code is unchanged, the text stays "".
                If strExistingCode <> txtSubCategoryCode.Text Then
                    strDescription = "Code has been change from " & Chr(34) & strExistingCode & Chr(34) & " to " & Chr(34) & txtSubCategoryCode.Text & Chr(34)
                End If

                strStoredProcedure = "Finproc_M_Notes_ConvesionNotesUpdate"
                prmFin_Rep_Journal_Code.Value = sFinCode
                strStatus = "Update"

            End If

            ' The group and login come from the session; the rule and template keys come from the
            ' two lookups; the code and description are taken untrimmed from the text boxes.
            prmGroupCode.Value = clsData.GroupId
            prmFin_Notes_Conversion.Value = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")
            prmFin_Notes_Code.Value = cboNTFSTemplate.Text("Fin_Notes_Code")
            prmCode.Value = txtSubCategoryCode.Text
            prmDescription.Value = txtDescription.Text
            prmLoginID.Value = clsData.LoginId
            ' The audit entry is written before the procedure runs and records the form name, the
            ' code, the change text and "Insert" or "Update". If the audit returns False, nothing
            ' is saved and the method returns False.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", strDescription, strStatus, False, "") = False Then
                Return False
            End If


            ' IIf passes the output parameter only on insert; an update passes Nothing in that
            ' position. On success the method returns the True set at the start.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmFin_Rep_Journal_Code, prmGroupCode, prmFin_Notes_Conversion, prmFin_Notes_Code, prmCode, prmDescription, prmLoginID, IIf(sFinCode = "", prmFin_Notes_ConversionNotes_ReturnCode, Nothing))

        Catch ex As Exception
            ' An exception from the audit or the procedure lands here, and the method returns
            ' False.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''--------------------------------------------------------------------------------------
    ''Purpose : Retrieve Existing Code
    ''
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String

        Dim dsNotesConvesionNotes As DataSet
        Dim sSql As String

        ' Returns "" when no row matches. A failed query is passed on to the caller.
        gf_RetrieveExistingCode = ""

        dsNotesConvesionNotes = New DataSet


        sSql = "SELECT Code FROM M_Notes_ConvesionNotes WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_Notes_ConversionNotes_Code = @Fin_Notes_ConversionNotes_Code"
        dsNotesConvesionNotes = lf_ExecuteDataset(sSql, lf_Param("@GroupCode", clsData.GroupId), lf_Param("@Fin_Notes_ConversionNotes_Code", sFinCode))

        With dsNotesConvesionNotes
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Only the first matching row is read; when no row matches, the default ""
                        ' is returned.
                        gf_RetrieveExistingCode = .Rows(0)("Code")
                    End If
                End With
            End If
        End With

    End Function

    ''--------------------------------------------------------------------------------------
    ''Purpose: Delete Notes conversion notes from database
    ''
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bDeleteFromOther As Boolean, ByRef sFormName As String) As Boolean
        Dim prmFin_Notes_Conversion As SqlParameter
        Dim prmFin_Notes_Code As SqlParameter
        Dim strStoredProcedure As String
        Dim Code As String = ""

        Try
            ' An empty key returns the function's default of False, with nothing logged or
            ' deleted.
            If sFinCode = "" Then Exit Function

            Code = ""
            strStoredProcedure = "Finproc_M_Notes_ConvesionNotesDelete"
            prmFin_Notes_Conversion = New SqlParameter("@Fin_Notes_ConversionNotes_Code", SqlDbType.Int)
            prmFin_Notes_Code = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)

            prmFin_Notes_Conversion.Value = sFinCode
            prmFin_Notes_Code.Value = sFinNote


            ' For a normal delete, the code is read before the row is removed so the audit entry
            ' can name it. If the audit fails, the row stays and False is returned.
            If bDeleteFromOther = False Then
                Code = gf_RetrieveExistingCode(sFinCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", Code, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                    Return False
                End If

            End If

            If bDeleteFromOther = False Then
                clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmFin_Notes_Conversion, prmFin_Notes_Code)
            Else
                ' The other path skips the audit and calls the stored-procedure overload that
                ' takes a leading True.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, prmFin_Notes_Conversion, prmFin_Notes_Code)
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region


#Region "   Method : gf_RetrieveRecord"

    ''--------------------------------------------------------------------------------------
    ''Purpose: Retrieve Notes conversion notes from database
    ''
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef cboNTFSTemplate As DrateTix.FMerge_LookUp, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox) As Boolean

        Dim dsNotesConvesionNotes As DataSet
        Dim sSql As String

        Try
            ' Starts as True, so a key with no matching row leaves the controls unchanged and
            ' still returns True.
            gf_RetrieveRecord = True
            dsNotesConvesionNotes = New DataSet

            sSql = "SELECT Fin_Notes_Conversion_Code, Fin_Notes_Code, Code, Description FROM M_Notes_ConvesionNotes WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_Notes_ConversionNotes_Code = @Fin_Notes_ConversionNotes_Code"
            dsNotesConvesionNotes = lf_ExecuteDataset(sSql, lf_Param("@GroupCode", clsData.GroupId), lf_Param("@Fin_Notes_ConversionNotes_Code", sFinSubCategoryCode))

            With dsNotesConvesionNotes
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' IsDBStrNull is applied to each column value. Each key is then
                                ' handed to its lookup's ReturnID together with the name of the
                                ' key column.
                                cboNTFSConversion.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Notes_Conversion_Code")), "Fin_Notes_Conversion_Code")
                                cboNTFSTemplate.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Notes_Code")), "Fin_Notes_Code")
                                txtSubCategoryCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Every parameter is NVarChar whatever the column's type, so SQL Server converts the value
    ''' when comparing. Nothing or DBNull becomes "". Each call builds a new parameter, which
    ''' matters because a SqlParameter can belong to only one command's collection.
    ''' </summary>
    Private Shared Function lf_Param(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim prm As New SqlParameter(sName, SqlDbType.NVarChar)
        prm.Value = If(oValue Is Nothing OrElse TypeOf oValue Is DBNull, CObj(""), oValue)
        Return prm
    End Function

    ''' <summary>
    ''' Uses a new connection for each call; Fill opens and closes it. The result holds one table
    ''' per result set. Exceptions are not caught here and go to the caller's Try block.
    ''' </summary>
    Private Shared Function lf_ExecuteDataset(ByVal sSql As String, ByVal ParamArray prmValues() As SqlParameter) As DataSet
        Dim dsResult As New DataSet
        Using cnn As New SqlConnection(clsConnection.strConnection)
            Using cmd As New SqlCommand(sSql, cnn)
                cmd.Parameters.AddRange(prmValues)
                Using da As New SqlDataAdapter(cmd)
                    da.Fill(dsResult)
                End Using
            End Using
        End Using
        Return dsResult
    End Function

#End Region


#Region "   Method : gf_ValidateUserSecurities"

    ''' <summary>
    ''' Both branches check the "NTFSSetup" form for the user's group: True asks whether saving is
    ''' allowed, and False asks whether deleting is allowed.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            Dim FormName As String
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                FormName = "NTFSSetup"
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(FormName, clsData.UserGroupId)
            Else
                FormName = "NTFSSetup"
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(FormName, clsData.UserGroupId)
            End If
        Catch ex As Exception
            ' Any exception while checking the permission returns False, so the action is not
            ' allowed.
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function
#End Region

End Class

#End Region
