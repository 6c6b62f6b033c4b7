' Manages share-percentage formulas kept in M_Entity_Formula: it fills the lookups and summary
' grid, checks formula text and uniqueness, saves and deletes records with audit-trail entries,
' and evaluates formulas. A formula refers to other formulas inside square brackets. On screen the
' brackets hold descriptions; SelectEntityFormula turns them into codes for storage, and
' gf_RetrieveFormula with type 0 turns codes back into descriptions. gf_GenerateFormula evaluates
' a formula by replacing each reference with a bracketed percentage, recursing through
' gf_RetrieveFormulaLevel for nested formulas. CalculateFormulaLevel then computes the value on
' the server. The fields sResult, Result and FinalResult carry working text between
' gf_GenerateFormula and gf_RetrieveFormulaLevel, so the two must run in that order on the same
' instance.
Imports DrateTix.clsExtend
Imports System.Data.SqlClient
Public Class clsMShareOfPercentageFormula
    Inherits clsData
    ''' <summary>
    ''' Value of the nested formula most recently evaluated by gf_RetrieveFormulaLevel, which then
    ''' writes it back into sResult.
    ''' </summary>
    Dim Result As String
    ''' <summary>
    ''' Evaluated value of sResult, produced at the end of gf_GenerateFormula and shown after "=" in
    ''' the result box.
    ''' </summary>
    Dim FinalResult As String
    ''' <summary>
    ''' Working copy of the formula text in which gf_GenerateFormula and gf_RetrieveFormulaLevel
    ''' replace each bracketed reference with a bracketed number, so that the text can be computed
    ''' as one expression.
    ''' </summary>
    Dim sResult As String
    ''' <summary>
    ''' Reset to zero at the start of SelectEntity.
    ''' </summary>
    Dim start As Integer
    Dim indexOfSearchText As Integer
    ''' <summary>
    ''' Format string used when numP2 and numP3 display percentages, taken from
    ''' FinmergePercetnageDecimalFormat when the instance is created.
    ''' </summary>
    Public FinmergePercentageDecimalFormat As String = FinmergePercetnageDecimalFormat

    ''' <summary>
    ''' These overrides have empty bodies, so each returns its type's default value (False or
    ''' Nothing). The overloads with parameters further down do the actual work.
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
    ''' Sets up the entity, investing-company and formula lookups, then loads the summary grid.
    ''' Relationship codes on non-Direct rows are replaced with readable descriptions before the
    ''' grid is bound, so the grid shows text rather than codes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvCo As DrateTix.FMerge_LookUp, ByRef cboEntityBetween As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim dsGrid, ds As DataSet
            ds = New DataSet

            ' The entity lookup and the investing-company lookup use the same list of main
            ' entities for the current group.
            Call gf_IntializeEntityLookUp(cboEntity)
            Call gf_IntializeEntityLookUp(cboInvCo)

            ' Lists the current group's formulas by description, so another formula can be picked
            ' by name when a formula is being built.
            With cboEntityBetween
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_FormulaCode,Fin_FormulaDescription From M_Entity_Formula WITH (NOLOCK)"
                .WhereClause = "Where GroupCode = '" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Fin_FormulaDescription"
                .ReturnValue = "Fin_FormulaDescription"
            End With

            Dim strStoredProcedure As String
            strStoredProcedure = "Finproc_M_Entity_Formula_InitialDGV"

            Dim prmGroupCode, prmEntityCode, prmInvestingCode As SqlParameter

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            ' The entity and investing parameters are created once and given new values for each
            ' grid row in the loop below.
            prmInvestingCode = New SqlParameter("@InvestingCompany", SqlDbType.Int)

            prmGroupCode.Value = gCompanyCode

            dsGrid = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, prmGroupCode)

            With dsGrid
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Makes the column writable so that the loop below can overwrite the
                            ' stored code with description text.
                            .Columns("Relationship").ReadOnly = False
                            ' Rows of type Direct are left as loaded. Only Indirect and Effective
                            ' rows need their relationship code translated.
                            Dim rowArray() As DataRow = .Select("FormulaType<>'Direct'")
                            If rowArray.Length > 0 Then
                                For i = 0 To rowArray.Length - 1

                                    ' The flag is compared through its string form, so a true bit
                                    ' reads as "True" and the row shows N/A in place of a
                                    ' relationship.
                                    If clsExtended.IsDBStrNull(rowArray(i).Item("RelationshipNA")) = "True" Then
                                        rowArray(i).Item("Relationship") = "N/A"
                                    Else

                                        prmEntityCode.Value = rowArray(i).Item("EntityCode")
                                        prmInvestingCode.Value = rowArray(i).Item("InvestingCode")

                                        ' Releases the previous row's relationship table before
                                        ' the next lookup replaces it.
                                        ds.Dispose()
                                        ' Relationship options depend on the entity and
                                        ' investing-company pair, so they are fetched again for
                                        ' each row.
                                        ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_Hierachy_Relationship", prmGroupCode, prmEntityCode, prmInvestingCode)

                                        If ds.Tables.Count > 0 Then
                                            If ds.Tables(0).Rows.Count > 0 Then
                                                ' Finds the option whose FinCode equals the row's
                                                ' stored code and shows its Description. For
                                                ' example, a stored code 3 matching a FinCode 3 row
                                                ' shows that row's description. With no match, or no
                                                ' rows returned, the cell is blanked.
                                                Dim rowAllocared() As DataRow = ds.Tables(0).Select("FinCode = '" & rowArray(i).Item("Relationship") & "'")
                                                If rowAllocared.Length > 0 Then
                                                    rowArray(i).Item("Relationship") = rowAllocared(0).Item("Description")
                                                Else
                                                    rowArray(i).Item("Relationship") = ""
                                                End If

                                            Else
                                                rowArray(i).Item("Relationship") = ""
                                            End If
                                        Else
                                            rowArray(i).Item("Relationship") = ""
                                        End If

                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

            ' Binds the first result table. If the procedure returned no table, Tables(0) throws
            ' and the Catch below reports the error.
            With dgvSummary.dgvData
                .DataSource = dsGrid.Tables(0)
                .Refresh()
                ' Code and flag columns stay bound for use by the form but are hidden from view.
                .Columns("Fin_FormulaCode").Visible = False
                .Columns("InvestingCode").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("ShowNo").Visible = False
                .Columns("FormulaType").Visible = False
                .Columns("RelationshipNA").Visible = False

                .Columns("Fin_FormulaDescription").HeaderText = "Description"
                .Columns("DescInv").HeaderText = "Investing Company"
                .Columns("DescEn").HeaderText = "Entity"
                .Columns("ShowType").HeaderText = "Shown/Hidden"

                ' Widths are in pixels.
                .Columns("Relationship").Width = 50
                .Columns("ShowType").Width = 80
                .Columns("DescEn").Width = 110
                .Columns("DescInv").Width = 110

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Points a lookup at the current group's main entities, ordered and returned by Description.
    ''' Exceptions are swallowed without a message.
    ''' </summary>
    Private Function gf_IntializeEntityLookUp(ByRef cboLookUp As DrateTix.FMerge_LookUp) As Boolean
        Try
            With cboLookUp
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code,Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "WHERE Group_Code = '" & gCompanyCode & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        Finally

        End Try
    End Function
    ''' <summary>
    ''' Rebuilds the relationship lookup as an EXEC of Finproc_Trx_Hierachy_Relationship for the
    ''' group and the currently selected entity and investing company. The query text is fixed at
    ''' call time, so it has to be called again after either selection changes.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvCo As DrateTix.FMerge_LookUp, ByRef cboRelationShip As DrateTix.FMerge_LookUp) As Boolean
        Try

            With cboRelationShip
                .ConnectionString = strConnection
                ' Single quotes in the lookup values are doubled so each value stays inside its
                ' quoted literal.
                .SetQuerry = "EXEC Finproc_Trx_Hierachy_Relationship " & gCompanyCode & ", '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', '" & Replace(cboInvCo.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        Finally

        End Try
    End Function

    ''' <summary>
    ''' Checks the formula form in a fixed order and stops at the first failure, marking the
    ''' offending control through the ErrorProvider. Direct formulas skip the relationship, formula,
    ''' result and redundancy checks. The percentage limit applies to every formula type.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                    , ByRef txtDescription As DrateTix.FMerge_TextBox _
                                    , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                    , ByRef cboInvCo As DrateTix.FMerge_LookUp _
                                    , ByRef rbtnDirect As RadioButton _
                                    , ByRef rbtnIndirect As RadioButton _
                                    , ByRef rbtnEffective As RadioButton _
                                    , ByRef RtxtFormula As RichTextBox _
                                    , ByRef RtxtResult As RichTextBox _
                                    , ByRef sFinFormulaCode As String _
                                    , ByRef numP1 As DrateTix.FMerge_NumberBox _
                                    , ByRef cboRelationship As DrateTix.FMerge_LookUp _
                                    , ByRef chkNotApplication As System.Windows.Forms.CheckBox) As Boolean

        Try
            ' Initialize variable.
            ErrorProvider.Clear()
            ' Initialize the return value to True.
            gf_Validate = True

            ' Blank or all-space descriptions are rejected before the database is queried.
            If txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                ' Set return value to False.
                gf_Validate = False
                Exit Function
            End If

            ' The description must be unique within the group. The record being edited is
            ' excluded, so saving it unchanged does not clash with itself.
            If Not gf_Validate(ErrorProvider, txtDescription, sFinFormulaCode) Then
                ' Set return value to False.
                gf_Validate = False
                Exit Function
            End If

            ' Entity and investing company are checked by their displayed text only.
            If cboEntity.Text.Trim() = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntity"))
                ' Set return value to False.
                gf_Validate = False
                Exit Function
            End If

            If cboInvCo.Text.Trim() = "" Then
                ErrorProvider.SetError(cboInvCo, clsError.resourcesError.GetString("InvalidcboInvest"))
                ' Set return value to False.
                gf_Validate = False
                Exit Function
            End If

            ' Indirect and Effective formulas need a relationship, a formula and a computed
            ' result.
            If rbtnDirect.Checked = False Then

                If cboRelationship.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboRelationship, clsError.resourcesError.GetString("InvHierachyRelationship"))
                    ' Set return value to False.
                    gf_Validate = False
                    Exit Function
                End If

                ' Formula must be fill in
                If RtxtFormula.Text.Trim() = "" Then
                    ' The formula text is only checked for being present here; gf_ValidateFormula
                    ' checks its syntax.
                    ErrorProvider.SetError(RtxtFormula, clsError.resourcesError.GetString("InvalidFormula"))
                    ' Set return value to False.
                    gf_Validate = False
                    Exit Function
                End If

                ' The result box is filled by gf_GenerateFormula, so the formula has to be
                ' generated before it can be saved.
                If RtxtResult.Text.Trim() = "" Then
                    ErrorProvider.SetError(RtxtResult, clsError.resourcesError.GetString("InvalidFormulaResult"))
                    ' Set return value to False.
                    gf_Validate = False
                    Exit Function
                End If

                ' Rejects a second formula with the same type, entity, investing company and
                ' relationship.
                If Not gf_Validate(sFinFormulaCode, rbtnIndirect, rbtnEffective, cboEntity, cboInvCo, cboRelationship, chkNotApplication) Then
                    ' Set return value to False.
                    gf_Validate = False
                    Exit Function
                End If
            End If


            ' Only values above 100 fail; 100 itself passes.
            If clsExtended.IsDBNumberNull(numP1.Text) > 100 Then
                ErrorProvider.SetError(numP1, clsError.resourcesError.GetString("InvalidPercentage"))
                ' Set return value to False.
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception fails validation and is reported.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns False when another formula in the group already has this description. An exception
    ''' also returns False, without a message.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                                 , ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFinFormulaCode As String) As Boolean
        Try
            gf_Validate = True
            Dim strSQL As String

            Dim ds As New DataSet
            Dim strDesc As String = txtDescription.Text
            ' Doubles single quotes so a description such as O'Neil stays inside its SQL literal.
            strDesc = strDesc.Replace("'", "''")

            strSQL = "SELECT * FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_FormulaDescription = '" & strDesc & "'"

            ' A non-empty code means the form is editing an existing record, which must not count
            ' as its own duplicate.
            If sFinFormulaCode <> "" Then
                strSQL += " AND Fin_FormulaCode <> '" & sFinFormulaCode.Replace("'", "''") & "'"
            End If

            ds = gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            gf_Validate = False
                            Exit Function
                        End If

                    End With
                End If
            End With

        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Looks for another formula that matches the chosen type, entity, investing company and
    ''' relationship. When one is found, it shows the InvalidFormulaRedundant message through
    ''' gf_ErrorHandler rather than the ErrorProvider. An exception returns False silently.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinFormulaCode As String _
                                       , ByRef rbtnIndirect As RadioButton _
                                       , ByRef rbtnEffective As RadioButton _
                                       , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                       , ByRef cboInvCo As DrateTix.FMerge_LookUp _
                                       , ByRef cboRelationship As DrateTix.FMerge_LookUp _
                                       , ByRef chkNotApplication As System.Windows.Forms.CheckBox) As Boolean
        Try
            Dim strSQL As String
            gf_Validate = True
            Dim strTypeStatement As String = ""
            Dim ds As New DataSet
            ' The type filter comes from the radio buttons. This is called only from the
            ' non-Direct branch of the public gf_Validate.
            If rbtnIndirect.Checked = True Then
                strTypeStatement = "FormulaType='Indirect'"
            ElseIf rbtnEffective.Checked = True Then
                strTypeStatement = "FormulaType='Effective'"
            End If

            ' Entity and investing codes go in as text parameters; group, type and relationship
            ' are written into the statement.
            strSQL = "SELECT * FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode=" & gCompanyCode & " AND " & strTypeStatement & " AND       EntityCode=@EntityCode" & _
                " AND       InvestingCode=@InvestingCode" & _
                " AND "

            ' The relationship is compared as the selection's FinCode. With the N/A box ticked,
            ' the lookup's plain text is used, matching how gf_SaveRecord stores it.
            If chkNotApplication.Checked = False Then
                strSQL &= "Relationship = '" & Replace(cboRelationship.Text("FinCode"), "'", "''") & "'"
            Else
                strSQL &= "Relationship = '" & Replace(cboRelationship.Text, "'", "''") & "'"
            End If

            ' Excludes the record being edited from the duplicate search.
            If sFinFormulaCode <> "" Then
                strSQL += " AND Fin_FormulaCode NOT IN ('" & sFinFormulaCode.Replace("'", "''") & "')"
            End If

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, gf_CreateTextParameter("@EntityCode", cboEntity.Text("Fin_Entity_Main_Code")), gf_CreateTextParameter("@InvestingCode", cboInvCo.Text("Fin_Entity_Main_Code")))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("InvalidFormulaRedundant", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            gf_Validate = False
                            Exit Function
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Scans formula text locally. Bracketed names are skipped whole; each run of digits and dots
    ''' must be numeric, at most 100, and have at most 13 decimal places. Other characters are
    ''' stepped over one at a time. For example, "[A]*50.5+3" passes, while "150" fails the limit
    ''' and "1.2.3" fails IsNumeric.
    ''' </summary>
    Public Function gf_ValidateFormulaNew(ByRef ErrorProvider As ErrorProvider _
                                       , ByRef Input_Str As String _
                                       , ByRef RtxtFormula As RichTextBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateFormulaNew = True
            Dim s_String As String
            Dim sSub As String
            Dim index As Integer
            Dim indexOpen As Integer
            Dim indexClose As Integer
            s_String = Input_Str
            sSub = ""
            index = 0
            indexOpen = 0
            indexClose = 0
            While index <= Len(s_String) - 1
                If s_String.Substring(index, 1) = "[" Then
                    ' Jumps just past the closing bracket. With no closing bracket, IndexOf gives
                    ' -1, so index becomes 0 and scanning stops, leaving the rest unchecked.
                    index = s_String.IndexOf("]", index) + 1
                    If index = 0 Then Exit While
                ElseIf Char.IsDigit(s_String.Substring(index, 1)) Then
                    ' Ends at the first character that is neither digit nor dot. If the run
                    ' reaches the end, the loop finishes with indexOpen equal to the string
                    ' length, so the run length computed below still covers the last character.
                    For indexOpen = index + 1 To Len(s_String) - 1
                        If Not (Char.IsDigit(s_String.Substring(indexOpen, 1)) Or s_String.Substring(indexOpen, 1) = ".") Then
                            Exit For
                        End If
                    Next
                    indexClose = 0
                    indexClose = indexOpen - index
                    ' indexClose is the run length. For example, a run starting at 4 and ending
                    ' before 8 gives 4 characters.
                    sSub = s_String.Substring(index, indexClose)
                    If IsNumeric(sSub) = False Then
                        ErrorProvider.SetError(RtxtFormula, "The formula you typed contains an error")
                        gf_ValidateFormulaNew = False
                        Exit Function
                    End If
                    ' Compares the run's numeric value with 100; a run such as "100.5" fails here.
                    If IsDBNumberNull(sSub) > 100 Then
                        ErrorProvider.SetError(RtxtFormula, "The formula you typed contains an error")
                        gf_ValidateFormulaNew = False
                        Exit Function
                    End If


                    ' Counts decimals after the first dot. For example, "0.12345678901234" has 14
                    ' and fails.
                    Dim myArr() As String = Trim(IsDBStrNull(sSub)).Split(".")
                    If myArr.Length > 1 Then
                        If myArr(1).Length > 13 Then
                            ErrorProvider.SetError(RtxtFormula, "The formula you typed contains an error")
                            gf_ValidateFormulaNew = False
                            Exit Function
                        End If
                    End If
                    ' Moves past the whole number, so its digits are not checked again one by one.
                    index = index + indexClose
                Else
                    index = index + 1
                End If
            End While
        Catch ex As Exception
            ' Exceptions fail the check and are reported.
            gf_ValidateFormulaNew = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Validates formula syntax in two stages. The Movement_Entity_Formula_Validation procedure,
    ''' run at level sType, fills six error outputs, and the first non-empty one is shown. A local
    ''' parenthesis check then runs. The first failure marks RtxtFormula and returns False.
    ''' </summary>
    Public Function gf_ValidateFormula(ByRef ErrorProvider As ErrorProvider _
                                       , ByRef Input_Str As String _
                                       , ByVal sType As Integer _
                                       , ByRef RtxtFormula As RichTextBox) As Boolean

        Try

            ErrorProvider.Clear()
            gf_ValidateFormula = True
            Dim strStoredProcedure As String
            strStoredProcedure = "Movement_Entity_Formula_Validation"

            Dim prmInput, prmLevelFormula As SqlParameter
            Dim prmSymbol1, prmSymbol2, prmSymbol3, prmSymbol4, prmSymbol5, prmSymbol6, prmSignal As SqlParameter

            ' The input parameter is sized to the exact length of the formula text.
            prmInput = New SqlParameter("@input_str", SqlDbType.NVarChar, Len(Input_Str))
            prmLevelFormula = New SqlParameter("@LevelFormula", SqlDbType.Int)
            prmSymbol1 = New SqlParameter("@ErrorSymbol_1", SqlDbType.NVarChar, 100)
            prmSymbol2 = New SqlParameter("@ErrorSymbol_2", SqlDbType.NVarChar, 100)
            prmSymbol3 = New SqlParameter("@ErrorSymbol_3", SqlDbType.NVarChar, 100)
            prmSymbol4 = New SqlParameter("@ErrorSymbol_4", SqlDbType.NVarChar, 100)
            prmSymbol5 = New SqlParameter("@ErrorSymbol_5", SqlDbType.NVarChar, 100)
            prmSymbol6 = New SqlParameter("@ErrorSymbol_6", SqlDbType.NVarChar, 100)
            prmSignal = New SqlParameter("@ErrorSignal", SqlDbType.NVarChar, 100)

            prmInput.Value = Input_Str
            prmLevelFormula.Value = sType
            prmSymbol1.Direction = ParameterDirection.Output
            prmSymbol2.Direction = ParameterDirection.Output
            prmSymbol3.Direction = ParameterDirection.Output
            prmSymbol4.Direction = ParameterDirection.Output
            prmSymbol5.Direction = ParameterDirection.Output
            prmSymbol6.Direction = ParameterDirection.Output
            prmSignal.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmInput, prmLevelFormula, prmSymbol1, prmSymbol2, prmSymbol3, prmSymbol4, prmSymbol5, prmSymbol6, prmSignal)

            ' The outputs are checked in order, so only the first reported error reaches the user.
            If prmSymbol1.Value <> "" Then
                ErrorProvider.SetError(RtxtFormula, prmSymbol1.Value)
                gf_ValidateFormula = False
                Exit Function
            End If

            If prmSymbol2.Value <> "" Then
                ErrorProvider.SetError(RtxtFormula, prmSymbol2.Value)
                gf_ValidateFormula = False
                Exit Function
            End If

            If prmSymbol3.Value <> "" Then
                ErrorProvider.SetError(RtxtFormula, prmSymbol3.Value)
                gf_ValidateFormula = False
                Exit Function
            End If

            If prmSymbol4.Value <> "" Then
                ErrorProvider.SetError(RtxtFormula, prmSymbol4.Value)
                gf_ValidateFormula = False
                Exit Function
            End If

            If prmSymbol5.Value <> "" Then
                ErrorProvider.SetError(RtxtFormula, prmSymbol5.Value)
                gf_ValidateFormula = False
                Exit Function
            End If

            If prmSymbol6.Value <> "" Then
                ErrorProvider.SetError(RtxtFormula, prmSymbol6.Value)
                gf_ValidateFormula = False
                Exit Function
            End If

            Dim ErrorSymbol_RegEx_1 As System.Text.RegularExpressions.Regex

            ' This character class matches "(", "," and ")". Commas therefore count in the first
            ' and last tests below, but not in the depth count.
            ErrorSymbol_RegEx_1 = New System.Text.RegularExpressions.Regex("[(,)]")
            Dim matches As System.Text.RegularExpressions.MatchCollection
            Dim Symbol_1_1 As Integer
            Dim Symbol_1_2 As Integer
            Dim Symbol_1_3 As Integer
            matches = ErrorSymbol_RegEx_1.Matches(Input_Str)

            Symbol_1_1 = 0
            Symbol_1_2 = 0
            Symbol_1_3 = 0
            If matches.Count > 0 Then
                ' A formula whose first matched symbol is a closing parenthesis is rejected.
                If matches(0).Value = ")" Then
                    ErrorProvider.SetError(RtxtFormula, "The formula you typed contains an error")
                    gf_ValidateFormula = False
                    Exit Function
                End If

                ' The last matched symbol must be ")". For example, "(a+b)" passes, while "(a),b"
                ' ends with a comma and fails.
                If matches(matches.Count - 1).Value <> ")" Then
                    ErrorProvider.SetError(RtxtFormula, "The formula you typed contains an error")
                    gf_ValidateFormula = False
                    Exit Function
                End If

                ' Symbol_1_1 counts opens, Symbol_1_2 counts closes as negatives, and Symbol_1_3
                ' is their running sum. For example, "(a))" reaches -1 and fails. Only a running
                ' depth below zero fails here.
                For i As Integer = 0 To matches.Count - 1
                    If matches(i).Value = "(" Then
                        Symbol_1_1 = Symbol_1_1 + 1
                    End If
                    If matches(i).Value = ")" Then
                        Symbol_1_2 = Symbol_1_2 - 1
                    End If
                    Symbol_1_3 = Symbol_1_1 + Symbol_1_2
                    If Symbol_1_3 < 0 Then
                        ErrorProvider.SetError(RtxtFormula, "The formula you typed contains an error")
                        gf_ValidateFormula = False
                        Exit Function
                    End If
                Next
            End If
        Catch ex As Exception
            ' Exceptions fail the check and are reported.
            gf_ValidateFormula = False
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Function

    ''' <summary>
    ''' Builds the parameters for one formula record and runs the insert or update procedure.
    ''' Descriptions in the formula are stored as codes. Direct formulas store "Based" as their
    ''' formula, and the evaluators treat that as computing from share counts. An audit entry is
    ''' written first; if it fails, nothing is saved. True is returned only after the procedure has
    ''' run.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinFormulaCode As String _
                                  , ByRef txtDescription As DrateTix.FMerge_TextBox _
                                  , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                  , ByRef cboInvCo As DrateTix.FMerge_LookUp _
                                  , ByRef RtxtFormula As RichTextBox _
                                  , ByRef chkDirectDisplay As CheckBox _
                                  , ByRef chkDirectDisplayGroup As CheckBox _
                                  , ByRef chkDirectDisplayPercentage As CheckBox _
                                  , ByRef rbtnIndirect As RadioButton _
                                  , ByRef rbtnEffective As RadioButton _
                                  , ByRef numP1 As DrateTix.FMerge_NumberBox _
                                  , ByRef cboRelationship As DrateTix.FMerge_LookUp _
                                  , ByRef chkNotApplication As System.Windows.Forms.CheckBox _
                                  , ByRef sFormName As String) As Boolean
        Try
            Dim sAction As String = ""
            Dim sRemarks, sDescription, sType, sRelationship As String
            sRemarks = ""
            sDescription = ""
            sType = ""
            sRelationship = ""
            Dim strStoredProcedure As String
            Dim prmGroupCode, prmFinCode, prmDescription, prmEntityCode, prmInvestingCode, prmFormula, prmFormulaType As SqlParameter

            Dim prmDirectDisplay, prmDirectDisplayGroup, prmDirectDisplayPercentage, prmPercentage, prmRelationship, prmRelationshipNA As SqlParameter

            prmFinCode = New SqlParameter("@Fin_FormulaCode", SqlDbType.Int)
            prmDescription = New SqlParameter("@Fin_FormulaDescription", SqlDbType.NVarChar, 250)
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmInvestingCode = New SqlParameter("@InvestingCode", SqlDbType.Int)
            prmFormula = New SqlParameter("@Formula", SqlDbType.NVarChar, 100)
            prmFormulaType = New SqlParameter("@FormulaType", SqlDbType.NVarChar, 100)
            prmDirectDisplay = New SqlParameter("@DirectDisplay", SqlDbType.Bit)
            prmDirectDisplayGroup = New SqlParameter("@DirectDisplayGroup", SqlDbType.Bit)
            prmDirectDisplayPercentage = New SqlParameter("@DirectDisplayPercentage", SqlDbType.Bit)
            prmPercentage = New SqlParameter("@Percentage", SqlDbType.Decimal)
            prmRelationship = New SqlParameter("@Relationship", SqlDbType.NVarChar, 2000)
            prmRelationshipNA = New SqlParameter("@RelationshipNA", SqlDbType.Bit)

            prmDescription.Value = txtDescription.Text
            prmGroupCode.Value = gCompanyCode
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmInvestingCode.Value = cboInvCo.Text("Fin_Entity_Main_Code")
            ' Converts bracketed descriptions to bracketed codes before storing. For example,
            ' "[Alpha]*2" becomes "[12]*2" when Alpha has code 12.
            prmFormula.Value = SelectEntityFormula(RtxtFormula.Text)
            If rbtnIndirect.Checked = True Then
                ' The stored type is the radio button's Tag value.
                prmFormulaType.Value = rbtnIndirect.Tag
            ElseIf rbtnEffective.Checked = True Then
                prmFormulaType.Value = rbtnEffective.Tag
            Else
                ' Neither Indirect nor Effective is checked, so the record is Direct and its typed
                ' formula is replaced by "Based".
                prmFormulaType.Value = "Direct"
                prmFormula.Value = "Based"
            End If
            prmDirectDisplay.Value = chkDirectDisplay.Checked
            prmDirectDisplayGroup.Value = chkDirectDisplayGroup.Checked
            prmDirectDisplayPercentage.Value = chkDirectDisplayPercentage.Checked
            ' The typed percentage goes into a decimal parameter.
            prmPercentage.Value = numP1.Text

            ' Indirect and Effective formulas store the relationship's FinCode. Direct formulas,
            ' and formulas marked not applicable, store the lookup's text.
            If chkNotApplication.Checked = False Then
                If prmFormulaType.Value = "Direct" Then
                    prmRelationship.Value = cboRelationship.Text
                Else
                    prmRelationship.Value = cboRelationship.Text("FinCode")
                End If
            Else
                prmRelationship.Value = cboRelationship.Text
            End If

            prmRelationshipNA.Value = chkNotApplication.Checked

            ' No code means a new record; the insert procedure receives 0 as its code.
            If sFinFormulaCode = "" Then
                strStoredProcedure = "Finproc_M_Entity_FormulaInsert"
                prmFinCode.Value = 0
                sAction = "Insert"
            Else
                ' Loads the stored description, type and relationship so that changes can be
                ' listed in the audit remarks. Each changed item adds a line such as: Description
                ' has been change from "A" to "B". Lines are joined with CRLF.
                Call gf_RetrieveRecord(sFinFormulaCode, sDescription, sType, sRelationship)
                If sDescription <> txtDescription.Text Then
                    sRemarks = "Description has been change from """ & sDescription & """ to """ & txtDescription.Text & """"
                End If
                If sType <> prmFormulaType.Value Then
                    If sRemarks <> "" Then
                        sRemarks = sRemarks & vbCrLf
                    End If

                    sRemarks = sRemarks & "Type has been change from """ & sType & """" & " to " & """" & prmFormulaType.Value & """"
                End If

                If sRelationship <> prmRelationship.Value Then
                    If sRemarks <> "" Then
                        sRemarks = sRemarks & vbCrLf
                    End If

                    sRemarks = sRemarks & "Relationship has been change from """ & sRelationship & """" & " to " & """" & prmRelationship.Value & """"
                End If

                strStoredProcedure = "Finproc_M_Entity_FormulaUpdate"
                prmFinCode.Value = sFinFormulaCode
                sAction = "Update"
            End If

            ' Audit Trail
            If Not (gf_AuditTrialInsert(sFormName, prmFormulaType.Value, prmRelationship.Value, "", prmDescription.Value, "", "", "", "", "", "", "", "", sRemarks, sAction, False, "")) Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' Runs only after the audit-trail insert above has succeeded.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmFinCode, prmDescription, prmGroupCode, prmEntityCode, prmInvestingCode, prmFormula, prmFormulaType, prmDirectDisplay, prmDirectDisplayGroup, prmDirectDisplayPercentage, prmPercentage, prmRelationship, prmRelationshipNA)
            ' Reached only when the procedure did not throw. Exceptions leave the default False.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_Entity_FormulaBasedInsert for the current group, with batch type and period
    ''' both set to 0. Errors are reported through the error handler.
    ''' </summary>
    Public Function gf_SaveBasedRecord() As Boolean
        Try
            Dim strStoredProcedure As String
            strStoredProcedure = "Finproc_M_Entity_FormulaBasedInsert"

            Dim prmGroupCode, prmBatchType, prmFinPeriodCode As SqlParameter

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmBatchType = New SqlParameter("@BatchType", SqlDbType.Int)
            prmFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

            prmGroupCode.Value = gCompanyCode
            prmBatchType.Value = 0
            prmFinPeriodCode.Value = 0

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmGroupCode, prmBatchType, prmFinPeriodCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Reads description, type and relationship for one formula code in the current group into the
    ''' ByRef outputs. With no matching row, the outputs keep whatever the caller passed in, so
    ''' callers set them to "" first. Exceptions are swallowed.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String _
                                  , ByRef sFin_FormulaDescription As String _
                                  , ByRef sFormulaType As String _
                                  , ByRef sRelationship As String) As Boolean
        Try
            Dim ds As New DataSet
            Dim strSQL As String

            strSQL = "SELECT Fin_FormulaDescription, FormulaType, Relationship FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_FormulaCode = '" & Replace(sFinCode, "'", "''") & "'"
            ds = gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFin_FormulaDescription = .Rows(0).Item("Fin_FormulaDescription")
                            sFormulaType = .Rows(0).Item("FormulaType")
                            sRelationship = .Rows(0).Item("Relationship")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function
    Public Overloads Function gf_DeleteRecord(ByRef sFinFormulaCode As String, ByRef ErrorMsg As String, ByRef rbtnDirect As RadioButton, ByRef sFormName As String) As Boolean
        Try
            Dim sDescription, sType, sRelationship As String

            gf_DeleteRecord = True
            sDescription = ""
            sType = ""
            sRelationship = ""

            If sFinFormulaCode = "" Then
                Exit Function
            End If

            Dim strStoredProcedure As String
            Dim prmGroupCode, prmFinCode, prmErrorMsg As SqlParameter

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinCode = New SqlParameter("@Fin_FormulaCode", SqlDbType.Int)
            prmErrorMsg = New SqlParameter("@ErrorMsg", SqlDbType.NVarChar, 100)

            strStoredProcedure = "Finproc_M_Entity_Formula_Delete"

            prmGroupCode.Value = gCompanyCode
            prmFinCode.Value = sFinFormulaCode
            prmErrorMsg.Direction = ParameterDirection.Output
            ' The record is read before the delete so that its values are still available for the
            ' audit entry.
            Call gf_RetrieveRecord(sFinFormulaCode, sDescription, sType, sRelationship)

            If rbtnDirect.Checked = False Then
                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmGroupCode, prmFinCode, prmErrorMsg)

                ' The delete procedure reports refusal through its output message rather than an
                ' exception.
                If prmErrorMsg.Value <> "" Then
                    gf_DeleteRecord = False
                    ErrorMsg = prmErrorMsg.Value
                Else
                    ' The audit entry is written only after a delete with no error message; if
                    ' writing it fails, the result is False.
                    If Not (gf_AuditTrialInsert(sFormName, sType, sRelationship, "", "", sDescription, "", "", "", "", "", "", "", "", "Delete", False, "")) Then
                        gf_DeleteRecord = False
                        Exit Function
                    End If
                End If
            Else
                gf_DeleteRecord = False
                ErrorMsg = "Direct interest is not allow to delete."
            End If

        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Evaluates the formula typed in RtxtFormula. Each bracketed description is resolved through
    ''' Finproc_M_Entity_Formula_Select. Based or unresolved references become the percentage of
    ''' shares purchased over shares issued; others are expanded recursively. The expanded text and
    ''' the computed value are written to RtxtResult and highlighted. numP2 receives the value, and
    ''' numP3 receives numP1 plus or minus numP2.
    ''' </summary>
    Public Function gf_GenerateFormula(ByRef ErrorProvider As ErrorProvider _
                                       , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                       , ByRef cboInvCo As DrateTix.FMerge_LookUp _
                                       , ByRef RtxtFormula As RichTextBox _
                                       , ByRef RtxtResult As RichTextBox _
                                       , ByRef numP1 As DrateTix.FMerge_NumberBox _
                                       , ByRef numP2 As DrateTix.FMerge_NumberBox _
                                       , ByRef numP3 As DrateTix.FMerge_NumberBox _
                                       , ByRef cboSymbol As ComboBox) As Boolean
        Try

            Dim ds As New DataSet
            Dim sEntityCode As String
            Dim sInvestingCode As String
            Dim sInputStr As String
            Dim iFinFormulaCode As Integer
            Dim index As Integer
            Dim indexClose As Integer
            ' InStr and Mid are 1-based, so scanning starts at position 1.
            index = 1
            sInputStr = RtxtFormula.Text
            Dim sFormula As String
            Dim sSubFormula As String
            Dim sTMP As String
            Dim strSQL As String
            sFormula = RtxtFormula.Text
            sResult = RtxtFormula.Text

            Dim strStoredProcedure As String
            strStoredProcedure = "Finproc_M_Entity_Formula_Select"
            While True
                ' Each search resumes from the previous closing bracket, so references are visited
                ' left to right over the unchanged input text.
                indexClose = InStr(index, sInputStr, "[")
                If indexClose = 0 Then
                    Exit While
                End If
                indexClose = indexClose + 1
                index = InStr(indexClose, sInputStr, "]")
                ' Takes the text between the brackets. For example, in "[Alpha]+5", "[" is at 1,
                ' the name starts at 2, "]" is at 7, and Mid gives "Alpha".
                sTMP = Mid(sInputStr, indexClose, index - indexClose)

                Dim prmGroupCode, prmFinDes, prmEntityCode, prmInvestingCode, prmFType, prmFormula As SqlParameter

                prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmFinDes = New SqlParameter("@Fin_FormulaDescription", SqlDbType.NVarChar, 250)
                prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
                prmInvestingCode = New SqlParameter("@InvestingCode", SqlDbType.Int)
                prmFType = New SqlParameter("@FormulaType", SqlDbType.NVarChar, 100)
                prmFormula = New SqlParameter("@FType", SqlDbType.Int)

                prmGroupCode.Value = gCompanyCode
                prmFinDes.Value = sTMP
                prmEntityCode.Value = Nothing
                prmInvestingCode.Value = Nothing
                prmFType.Value = Nothing
                ' Only group and description identify the formula here; the other filters are left
                ' unset and @FType is 0.
                prmFormula.Value = 0

                ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, prmGroupCode, prmFinDes, prmEntityCode, prmInvestingCode, prmFType, prmFormula)
                Dim dg1 As DataTable
                dg1 = ds.Tables(0)
                If dg1.Rows.Count > 0 Then
                    sEntityCode = dg1.Rows(0).Item("EntityCode")
                    sInvestingCode = dg1.Rows(0).Item("InvestingCode")
                    iFinFormulaCode = dg1.Rows(0).Item("Fin_FormulaCode")
                    sSubFormula = dg1.Rows(0).Item("Formula")
                Else
                    sEntityCode = ""
                    sInvestingCode = ""
                    iFinFormulaCode = 0
                    sSubFormula = ""
                End If


                ' An unresolved description leaves empty codes and an empty sub-formula, so it
                ' also takes this share-count branch.
                If sSubFormula = "" Or sSubFormula = "Based" Then
                    Dim dSharePurchase, dTotalSharesIssue As Double
                    dSharePurchase = 0
                    dTotalSharesIssue = 0
                    ' Sums shares purchased for this entity and investing-company pair within the
                    ' current group.
                    strSQL = "SELECT ISNULL(SUM(NoOfSharePurchased),0) AS NoOfSharePurchased FROM Trx_Investing_Company A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code      INNER JOIN M_Entity_Main AS C WITH (NOLOCK) ON A.Investing_Company = C.Fin_Entity_Main_Code WHERE B.Group_Code='" & gCompanyCode & _
                        "' AND       A.Fin_Entity_Main_Code=@EntityCode" & _
                        " AND       A.Investing_Company=@InvestingCode"

                    ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, gf_CreateTextParameter("@EntityCode", sEntityCode), gf_CreateTextParameter("@InvestingCode", sInvestingCode))

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    dSharePurchase = .Rows(0).Item("NoOfSharePurchased")
                                End If
                            End With
                        End If
                    End With
                    ' The issued total for the entity comes from M_Entity_TotalShareIssued.
                    strSQL = "SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) AS TotalShareIssued FROM M_Entity_TotalShareIssued  WITH (NOLOCK) WHERE Fin_Entity_Main_Code = @EntityCode"
                    ds.Dispose()
                    ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, gf_CreateTextParameter("@EntityCode", sEntityCode))

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    dTotalSharesIssue = .Rows(0).Item("TotalShareIssued")
                                End If
                            End With
                        End If
                    End With
                    Dim sShareOfPercentage As String
                    Dim dShareOfPercentage As Double
                    ' With nothing issued, the percentage stays at the Double default of 0. For
                    ' example, 250 purchased of 1000 issued gives 250 / 1000 * 100 = 25.
                    If IsDBNumberNull(dTotalSharesIssue) <> 0 Then
                        dShareOfPercentage = IsDBNumberNull(dSharePurchase) / dTotalSharesIssue * 100
                    End If

                    ' The number keeps its brackets so the text stays in reference form;
                    ' CalculateFormulaLevel removes them before computing.
                    sShareOfPercentage = "[" & dShareOfPercentage & "]"
                    ' Replace changes every occurrence of the reference, so a name used twice is
                    ' filled in at its first visit in both the display and the evaluation text.
                    sFormula = Replace(sFormula, "[" & sTMP & "]", sShareOfPercentage)
                    sResult = Replace(sResult, "[" & sTMP & "]", sShareOfPercentage)
                Else
                    Dim ss As String
                    ' A nested formula is expanded for display. gf_RetrieveFormulaLevel also
                    ' writes its computed value into sResult itself.
                    ss = gf_RetrieveFormulaLevel(ErrorProvider, iFinFormulaCode, sSubFormula, sTMP, RtxtFormula)
                    sFormula = Replace(sFormula, "[" & sTMP & "]", ss)
                End If
            End While

            ' Computes the fully substituted text. A validation failure or an exception yields
            ' "0".
            FinalResult = CalculateFormulaLevel(ErrorProvider, sResult, RtxtFormula)
            ' Shows the expanded formula followed by "=" and the value; SelectEntity mode 1 relies
            ' on this layout.
            RtxtResult.Text = sFormula & "=" & FinalResult

            ' Mode 1 removes brackets and bolds values in the result box; mode 0 bolds and
            ' italicises names in the formula box.
            SelectEntity(RtxtResult, 1)
            SelectEntity(RtxtFormula, 0)
            ' Formats the value and then passes it through the number-box formatter for display.
            numP2.Text = Format(IsDBNumberNull(FinalResult), FinmergePercentageDecimalFormat)
            numP2.Text = gf_NumBoxFormatNumber(numP2.Text)

            ' For example, numP1 10 and numP2 25 give -15 with "-" and 35 with any other symbol.
            If cboSymbol.Text = "-" Then
                numP3.Text = IsDBNumberNull(numP1.Text) - IsDBNumberNull(numP2.Text)
            Else
                numP3.Text = IsDBNumberNull(numP1.Text) + IsDBNumberNull(numP2.Text)
            End If
            numP3.Text = Format(IsDBNumberNull(numP3.Text), FinmergePercentageDecimalFormat)
            numP3.Text = gf_NumBoxFormatNumber(numP3.Text)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Expands one stored formula whose brackets hold formula codes. Based or empty references
    ''' become bracketed percentages; nested ones are expanded by recursion and wrapped in
    ''' parentheses. It returns the expanded text. It also evaluates that text into Result and
    ''' replaces "[tag_Str]" in the shared sResult with the bracketed value. An exception returns
    ''' "".
    ''' </summary>
    Private Function gf_RetrieveFormulaLevel(ByRef ErrorProvider As ErrorProvider _
                                             , ByRef FinFCode_1 As String _
                                             , ByRef Formula_1 As String _
                                             , ByRef tag_Str As String _
                                             , ByRef RtxtFormula As RichTextBox) As String
        Try


            Dim ds, d2 As DataSet
            Dim sEntityCode As String
            Dim sInvestingCode As String
            Dim iFinFormulaCode As Integer
            Dim ss As String
            Dim index As Integer
            Dim indexClose As Integer
            Dim sTMP As String
            Dim Formula_V As String
            Dim percentage As Double
            Dim temp_result As String
            Dim strSQL As String
            index = 1
            ' Formula_V collects the replacements while Formula_1 is scanned unchanged, so bracket
            ' positions stay valid.
            Formula_V = Formula_1
            While True
                indexClose = InStr(index, Formula_1, "[")
                If indexClose = 0 Then
                    Exit While
                End If
                indexClose = indexClose + 1
                index = InStr(indexClose, Formula_1, "]")
                ' Extracts a code. For example, "[12]*[15]" gives "12" first and "15" on the next
                ' pass.
                sTMP = Mid(Formula_1, indexClose, index - indexClose)

                ' Looks the reference up by code, without a group filter.
                strSQL = "SELECT Fin_FormulaCode,EntityCode, InvestingCode, Formula FROM M_Entity_Formula WITH (NOLOCK) WHERE Fin_FormulaCode='" & Replace(sTMP, "'", "''") & "' "
                ds = gf_ExecuteDataset(strSQL)
                Dim dg1 As DataTable
                dg1 = ds.Tables(0)
                If dg1.Rows.Count > 0 Then
                    sEntityCode = dg1.Rows(0).Item("EntityCode")
                    sInvestingCode = dg1.Rows(0).Item("InvestingCode")
                    iFinFormulaCode = dg1.Rows(0).Item("Fin_FormulaCode")
                    ss = dg1.Rows(0).Item("Formula")
                Else
                    sEntityCode = ""
                    sInvestingCode = ""
                    iFinFormulaCode = 0
                    ss = ""
                End If

                ' An empty or "Based" formula is computed from share counts; an unknown code also
                ' arrives here with empty codes.
                If ss = "" Or ss = "Based" Then
                    percentage = 0

                    ' Unlike gf_GenerateFormula, this sums both purchased and issued shares from
                    ' the same joined rows.
                    strSQL = "SELECT ISNULL(SUM(NoOfSharePurchased),0) AS NoOfSharePurchased, ISNULL(SUM(TotalShareIssued),0) AS TotalShareIssued FROM Trx_Investing_Company A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON      A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code      INNER JOIN M_Entity_Main AS C WITH (NOLOCK) ON A.Investing_Company = C.Fin_Entity_Main_Code WHERE B.Group_Code='" & gCompanyCode & _
                        "' AND       A.Fin_Entity_Main_Code=@EntityCode" & _
                        " AND A.Investing_Company=@InvestingCode"

                    d2 = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQL, gf_CreateTextParameter("@EntityCode", sEntityCode), gf_CreateTextParameter("@InvestingCode", sInvestingCode))
                    Dim dgS As DataTable
                    dgS = d2.Tables(0)
                    If dgS.Rows.Count > 0 AndAlso clsExtended.IsDBNumberNull(dgS.Rows(0).Item("TotalShareIssued")) <> 0 Then
                        ' Example: 300 purchased of 1200 issued gives 300 / 1200 * 100 = 25.
                        ' With no row or no shares issued, percentage stays 0.
                        percentage = clsExtended.IsDBNumberNull(dgS.Rows(0).Item("NoOfSharePurchased")) / clsExtended.IsDBNumberNull(dgS.Rows(0).Item("TotalShareIssued")) * 100
                    End If

                    ' Brackets are kept so CalculateFormulaLevel can strip them uniformly.
                    temp_result = "[" & percentage & "]"

                    Formula_V = Replace(Formula_V, "[" & sTMP & "]", temp_result)
                Else
                    Dim ss1 As String
                    ss1 = gf_RetrieveFormulaLevel(ErrorProvider, iFinFormulaCode, ss, sTMP, RtxtFormula)

                    ' The parentheses keep the sub-formula's own precedence. For example, a
                    ' sub-formula "[3]+[4]" inside "[7]*2" becomes "(...+...)*2".
                    Formula_V = Replace(Formula_V, "[" & sTMP & "]", "(" & ss1 & ")")

                End If
            End While

            gf_RetrieveFormulaLevel = Formula_V
            ' CalculateFormulaLevel clears the ErrorProvider, so only the latest validation error
            ' stays shown.
            Result = CalculateFormulaLevel(ErrorProvider, gf_RetrieveFormulaLevel, RtxtFormula)
            ' Puts this level's value into the shared evaluation text under its tag.
            sResult = Replace(sResult, "[" & tag_Str & "]", "[" & Result & "]")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveFormulaLevel = ""
        End Try


    End Function
    Public Function gf_RetrieveFormula(ByRef Formula As String, ByRef Type As String) As String
        Try
            Dim ds As DataSet
            Dim strFormula As String
            gf_RetrieveFormula = ""
            Dim strSQL As String

            ' Type is a string compared with 0, so Visual Basic converts it to a number.
            ' Non-numeric text throws and ends in the Catch.
            If Type = 0 Then
                Dim index As Integer
                Dim indexClose As Integer
                Dim sTMP As String
                Dim Formula_new As String
                Dim Formula_V As String
                index = 1
                Formula_V = Formula
                Formula_new = Formula
                While True
                    indexClose = InStr(index, Formula_V, "[")
                    If indexClose = 0 Then
                        Exit While
                    End If
                    indexClose = indexClose + 1
                    index = InStr(indexClose, Formula_V, "]")
                    sTMP = Mid(Formula_V, indexClose, index - indexClose)

                    strSQL = "SELECT Fin_FormulaDescription FROM M_Entity_Formula WITH (NOLOCK) WHERE Fin_FormulaCode='" & Replace(sTMP, "'", "''") & "'"
                    ds = gf_ExecuteDataset(strSQL)
                    Dim dg1 As DataTable
                    dg1 = ds.Tables(0)
                    If dg1.Rows.Count > 0 Then
                        strFormula = dg1.Rows(0).Item("Fin_FormulaDescription")
                    Else
                        strFormula = ""
                    End If

                    ' Replace works on a separate copy while scanning continues over the original
                    ' text.
                    Formula_new = Replace(Formula_new, "[" & sTMP & "]", "[" & strFormula & "]")
                End While
                gf_RetrieveFormula = Formula_new
            Else
                Dim strStoredProcedure As String
                Dim prmFinFormulaCode, prmGroupCode, prmFinPeriodCode, prmOutPut As SqlParameter

                strStoredProcedure = "Movement_Entity_Formula_Hierarchy"
                prmFinFormulaCode = New SqlParameter("@FinFormulaCode", SqlDbType.Int)
                prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmFinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.NVarChar, 100)
                prmOutPut = New SqlParameter("@Input_2", SqlDbType.NVarChar, 100)

                prmGroupCode.Value = gCompanyCode
                ' In this branch Formula carries a formula code rather than formula text.
                prmFinFormulaCode.Value = Formula
                prmFinPeriodCode.Value = Nothing
                prmOutPut.Direction = ParameterDirection.Output

                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmGroupCode, prmFinFormulaCode, prmFinPeriodCode, prmOutPut)

                gf_RetrieveFormula = prmOutPut.Value
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveFormula = ""

        End Try
    End Function
    ''' <summary>
    ''' Formats references in a rich text box. With mode 0, each bracketed name is made bold italic
    ''' wherever it occurs. With any other mode, the brackets are removed from the box text, and
    ''' each name plus the seven characters after the first "=" are made bold.
    ''' </summary>
    Sub SelectEntity(ByRef RtxtFormula As RichTextBox, Optional ByRef FinalResult As Integer = 0)
        Dim index As Integer
        Dim indexClose As Integer
        Dim indexOpen As Integer
        Dim sInputStr As String

        index = 1
        ' The text is copied once, so scanning uses the original even while the box text changes
        ' in mode 1.
        sInputStr = RtxtFormula.Text

        ' Resets the shared search fields for this pass.
        start = 0
        indexOfSearchText = 0
        indexClose = 0
        If FinalResult = 0 Then
            While True
                indexClose = InStr(index, sInputStr, "[")
                If indexClose = 0 Then
                    Exit While
                End If
                indexClose = indexClose + 1
                index = InStr(indexClose, sInputStr, "]")
                Dim sSub As String = Mid(sInputStr, indexClose, index - indexClose)
                Dim ts As Integer = RtxtFormula.TextLength
                indexOpen = 0
                indexClose = RtxtFormula.Text.LastIndexOf(sSub)
                ' Selects each occurrence in turn, starting at indexOpen, until the start passes
                ' the last occurrence. Each match gets its own new Font.
                While (indexOpen < indexClose)
                    RtxtFormula.Find(sSub, indexOpen, ts, RichTextBoxFinds.None)
                    Dim fontBold As New Font(RtxtFormula.Font, FontStyle.Bold Or FontStyle.Italic)
                    RtxtFormula.SelectionFont = fontBold
                    ' Moves one past the occurrence just found so the next search finds the
                    ' following one.
                    indexOpen = RtxtFormula.Text.IndexOf(sSub, indexOpen) + 1
                End While
            End While
        Else

            Dim arrstr As New ArrayList
            While True
                indexClose = InStr(index, sInputStr, "[")
                If indexClose = 0 Then
                    Exit While
                End If
                indexClose = indexClose + 1
                index = InStr(indexClose, sInputStr, "]")
                Dim sSub As String = Mid(sInputStr, indexClose, index - indexClose)
                ' Removes the brackets around this name in the box itself.
                RtxtFormula.Text = Replace(RtxtFormula.Text, "[" & sSub & "]", sSub)

                If sSub <> "" Then
                    arrstr.Add(sSub)
                End If
            End While
            index = 1
            ' Takes the seven characters after the first "=". For example, "25+5=30.0000" gives
            ' "30.0000". Without an "=", InStr gives 0, so the first seven characters are used.
            indexClose = InStr(index, sInputStr, "=")
            indexClose = indexClose + 1
            index = indexClose + 7
            Dim str As String = Mid(sInputStr, indexClose, index - indexClose)
            If str <> "" Then
                arrstr.Add(str)
            End If
            If arrstr.Count > 0 Then
                For i As Integer = 0 To arrstr.Count - 1
                    Dim ts As Integer = RtxtFormula.TextLength
                    indexOpen = 0
                    indexClose = RtxtFormula.Text.LastIndexOf(arrstr(i))
                    ' Uses "<=" because, with the brackets removed, a name can start at position
                    ' 0.
                    While (indexOpen <= indexClose)

                        RtxtFormula.Find(arrstr(i), indexOpen, ts, RichTextBoxFinds.None)
                        Dim fontBold As New Font(RtxtFormula.Font, FontStyle.Bold)
                        RtxtFormula.SelectionFont = fontBold
                        indexOpen = RtxtFormula.Text.IndexOf(arrstr(i), indexOpen) + 1
                    End While
                Next
            End If
        End If

    End Sub

    ''' <summary>
    ''' Converts each bracketed description into its bracketed formula code through
    ''' Finproc_M_Entity_Formula_Select. For example, "[Alpha]+[Beta]" becomes "[12]+[15]", and an
    ''' unknown description becomes "[0]". Brackets must be paired, since the Mid length comes from
    ''' the closing bracket's position. This local sResult is separate from the class field.
    ''' </summary>
    Public Function SelectEntityFormula(ByRef sFormula As String) As String
        Dim sResult As String
        Dim storedProcedure As String
        Dim indexOpen As Integer
        Dim indexClose As Integer
        Dim startIndex As Integer
        Dim sSub As String
        Dim ds As DataSet
        storedProcedure = "Finproc_M_Entity_Formula_Select"
        startIndex = 1
        sResult = sFormula
        ' The loop continues while another "[" follows the last closing bracket; scanning reads
        ' the unchanged input.
        Do Until InStr(startIndex, sFormula, "[") = 0
            indexOpen = InStr(startIndex, sFormula, "[")
            indexOpen += 1
            startIndex = InStr(indexOpen, sFormula, "]")
            sSub = Mid(sFormula, indexOpen, startIndex - indexOpen)

            Dim prmGroupCode, prmFinDes, prmEntityCode, prmInvestingCode, prmFType, prmFormula As SqlParameter

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinDes = New SqlParameter("@Fin_FormulaDescription", SqlDbType.NVarChar, 250)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmInvestingCode = New SqlParameter("@InvestingCode", SqlDbType.Int)
            prmFType = New SqlParameter("@FormulaType", SqlDbType.NVarChar, 100)
            prmFormula = New SqlParameter("@FType", SqlDbType.Int)

            prmGroupCode.Value = gCompanyCode
            prmFinDes.Value = sSub
            prmEntityCode.Value = Nothing
            prmInvestingCode.Value = Nothing
            prmFType.Value = Nothing
            prmFormula.Value = 0

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, storedProcedure, prmGroupCode, prmFinDes, prmEntityCode, prmInvestingCode, prmFType, prmFormula)
            Dim dg1 As DataTable
            dg1 = ds.Tables(0)
            If dg1.Rows.Count > 0 Then
                ' indexClose is reused here to hold the found formula code.
                indexClose = dg1.Rows(0).Item("Fin_FormulaCode")
            Else
                indexClose = 0
            End If
            ' Replace changes every bracketed occurrence of the description in the result. The
            ' brackets stay in place.
            sResult = Replace(sResult, "[" & sSub & "]", "[" & indexClose & "]")

        Loop
        Return sResult
    End Function

    ''' <summary>
    ''' Removes all square brackets and checks the text with gf_ValidateFormula at level 1. It then
    ''' evaluates the text through Movement_Entity_Formula with method 1 and returns the decimal
    ''' output, which has 22 digits and 4 decimal places. For example, "[25]*2" is sent as "25*2".
    ''' An invalid formula or an exception gives "0".
    ''' </summary>
    Public Function CalculateFormulaLevel(ByRef ErrorProvider As ErrorProvider _
                                             , ByRef Parameter As String _
                                             , ByRef RtxtFormula As RichTextBox) As String
        Try
            ErrorProvider.Clear()
            Dim mCharDelimiter(1) As Char
            Dim mArray As String()
            mCharDelimiter(0) = "["
            mCharDelimiter(1) = "]"
            Dim tempFml As String
            ' Splitting on both bracket characters and rejoining the pieces drops the brackets
            ' while keeping everything else in order.
            mArray = Parameter.Split(mCharDelimiter)
            tempFml = ""
            For Each str As String In mArray
                tempFml = tempFml & str
            Next
            If gf_ValidateFormula(ErrorProvider, tempFml, 1, RtxtFormula) = True Then
                Dim strStoredProcedure As String
                strStoredProcedure = "Movement_Entity_Formula"

                Dim prmInput, prmFormulaMethod As SqlParameter
                Dim prmOutput As SqlParameter

                prmInput = New SqlParameter("@Input", SqlDbType.NVarChar, Len(tempFml))
                prmFormulaMethod = New SqlParameter("@FMethod", SqlDbType.Int)
                prmOutput = New SqlParameter("@Output", SqlDbType.Decimal)

                prmInput.Value = tempFml
                prmFormulaMethod.Value = 1
                prmOutput.Direction = ParameterDirection.Output
                prmOutput.Precision = 22
                prmOutput.Scale = 4

                gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strStoredProcedure, prmInput, prmFormulaMethod, prmOutput)
                Return prmOutput.Value
            Else
                Return "0"
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Points the formula lookup at the group's other formulas, leaving out the one being edited so
    ''' it cannot reference itself directly. It returns that formula's full row. Errors are reported
    ''' and the result is Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinFormulaCode As String _
                            , ByRef cboEntityBetween As DrateTix.FMerge_LookUp) As DataSet
        Try

            With cboEntityBetween
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_FormulaCode,Fin_FormulaDescription From M_Entity_Formula WITH (NOLOCK)"
                .WhereClause = "Where GroupCode = '" & gCompanyCode & "' AND Fin_FormulaCode NOT IN ('" & Replace(sFinFormulaCode, "'", "''") & "')"
                .ReturnValue = "Fin_FormulaDescription"
            End With

            Dim strSQL As String
            strSQL = "SELECT * FROM M_Entity_Formula WITH (NOLOCK) WHERE Fin_FormulaCode = '" & Replace(sFinFormulaCode, "'", "''") & "' AND GroupCode = '" & gCompanyCode & "'"

            gf_RetrieveRecord = gf_ExecuteDataset(strSQL)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Wraps a value as an NVarChar parameter with no explicit size; the text queries use it for
    ''' entity and investing codes.
    ''' </summary>
    Private Function gf_CreateTextParameter(ByVal sName As String, ByVal sValue As String) As SqlParameter
        Dim prm As New SqlParameter(sName, SqlDbType.NVarChar)
        prm.Value = sValue
        Return prm
    End Function
    ''' <summary>
    ''' Checks permission for the "EntityProfile" form and the current user group: the save right
    ''' when blnIsSave is True, otherwise the delete right. An exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("EntityProfile", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("EntityProfile", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
    ''' <summary>
    ''' On form load this returns True without a check; otherwise it checks the process right for
    ''' "EntityProfile". An exception gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef blnFormLoad As Boolean) As Boolean

        Try

            gf_ValidateBatchProcessUserSecurities = True

            If blnFormLoad = False Then

                gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("EntityProfile", UserGroupId)

            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateBatchProcessUserSecurities = False

        End Try

    End Function

End Class
