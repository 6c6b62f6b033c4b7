' Configures the form's lookup combos with their queries, checks the template setup detail the
' user entered, and writes that entry as detail rows into a table the caller passes in as
' objReturn. Combos are configured with the gf_IntializeForm overloads and checked with the public
' gf_Validate; gf_SaveRecord does not repeat those checks and reads the same controls again. Which
' checks run and which rows are written depends on which group boxes are visible. Formula text
' goes through gf_ValidatedFormula, which classifies characters with gf_ValidateString and may
' call a stored procedure and a bracket check. Errors go to an ErrorProvider against the text box,
' or into sErrorText when no text box is given.
Imports FMergeBusiness
Imports DrateTix

''' <summary>
''' Inherits clsData, whose shared GroupId limits the group-specific queries. The public Overloads
''' take the form's lookups, grids and group boxes by reference and read or mark them directly.
''' </summary>
Public Class clsMTemplateSetupDetail
    Inherits clsData
    ' will be use for all error / exception capturing in this class
    Private gclsError As New FMergeBusiness.clsError

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Sets each lookup's connection, select, filter and return column. ReturnValue is
    ''' "Description" for every combo, so Text shows descriptions while code elsewhere reads other
    ''' columns such as ParameterID through Text(column). The Boolean result is never assigned, so
    ''' callers get the default False even on success.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sFormName As String, ByRef cboType As FMerge_LookUp, ByRef cboForwardOption As FMerge_LookUp, ByRef cboValuesSetting As FMerge_LookUp, ByRef cboNature As FMerge_LookUp, ByRef cboFormulaOption As FMerge_LookUp, ByRef cboHeader As FMerge_LookUp, ByRef cboCFNature As FMerge_LookUp, ByRef cboCFTransferSubCat As FMerge_LookUp, ByRef cboCFTransferNature As FMerge_LookUp) As Boolean
        Try
            With cboType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                ' The clause ends in AND on purpose, because exactly one of the two ParameterID
                ' conditions below is always appended to complete it.
                .WhereClause = "WHERE ParameterType = 'Notes_Row_Values' AND "
                If sFormName = "M_TemplateSetupDetail" Then 'column value (user input, formula, custom, auto summation..)
                    .WhereClause = .WhereClause & "ParameterID <> 'EntityGroup'"
                Else 'row value (user input, formula..) 
                    .WhereClause = .WhereClause & "ParameterID IN ('EntityGroup')"
                End If
                ' Only the type list gets an explicit ORDER BY. The other parameter lists leave
                ' their order to the query.
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With

            With cboForwardOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_ForwardOption'"
                .ReturnValue = "Description"
            End With

            With cboValuesSetting
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_Values_Setting'"
                .ReturnValue = "Description"
            End With

            ' Nature, cash flow nature and cash flow transfer nature are all filled by the private
            ' overload, so they share the same Report_Custom_Nature list.
            gf_IntializeForm(cboNature)

            With cboFormulaOption
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Notes_Row_FormulaOption'"
                .ReturnValue = "Description"
            End With

            With cboHeader
                .ConnectionString = clsConnection.strConnection
                ' Lists cash flow headers except HeaderCode '2'. In gf_Validate, a non-blank
                ' header here makes the transaction header combo mandatory.
                .SetQuerry = "SELECT Fin_HeaderCode, HeaderCode, Description FROM M_CashFlow_Header WITH (NOLOCK)"
                .WhereClause = "WHERE HeaderCode <> '2'"
                .ReturnValue = "Description"
            End With

            gf_IntializeForm(cboCFNature)

            With cboCFTransferSubCat
                .ConnectionString = clsConnection.strConnection
                ' Joins main categories to their subcategories for the current GroupId, limited to
                ' MainCategoryCode 2 to 5 and ordered by main then sub code. gf_SaveRecord later
                ' reads Fin_SubCategoryCode from the selected item.
                .SetQuerry = "SELECT Fin_SubCategoryCode, SubCategoryCode, B.Description FROM M_CashFlow_MainCategory A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON      A.Fin_MainCategoryCode = B.Fin_MainCategoryCode"
                .WhereClause = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND MainCategoryCode IN (2,3,4,5)"
                .OrderBy = "ORDER BY MainCategoryCode, SubCategoryCode"
                .ReturnValue = "Description"
            End With

            gf_IntializeForm(cboCFTransferNature)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Shared setup for any nature-style combo. It points the combo at the Report_Custom_Nature
    ''' parameters so the three nature lookups stay identical.
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboNature As FMerge_LookUp) As Boolean
        Try
            With cboNature
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType = 'Report_Custom_Nature'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Fills the transaction header combo for one header code in the current group, limited to rows
    ''' with Show = 'True'. Its Fin_TransactionHeaderCode column is what gf_SaveRecord stores, and
    ''' gf_RetrieveRecord maps such a code back to its header.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboTransactionHeader As FMerge_LookUp, ByRef sHeaderCode As String) As Boolean
        Try
            With cboTransactionHeader
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_TransactionHeaderCode, TransactionHeaderCode, M_CashFlow_TransactionHeader.Description FROM M_CashFlow_TransactionHeader WITH (NOLOCK) INNER JOIN M_CashFlow_Header WITH (NOLOCK) ON      M_CashFlow_TransactionHeader.Fin_HeaderCode = M_CashFlow_Header.Fin_HeaderCode "
                ' Single quotes in sHeaderCode are doubled so a code containing an apostrophe
                ' stays inside its string literal.
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND HeaderCode = '" & Replace(sHeaderCode, "'", "''") & "' AND Show = 'True'"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Reverse lookup from a transaction header code to the Fin_HeaderCode of its header, with the
    ''' same GroupId and Show = 'True' limits as the combo query. It returns "0" when nothing
    ''' matches or the query fails, and the first row's value when several match.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTransactionHeaderCode As String) As String
        Try
            Dim dt_Temp As DataSet
            ' The default is set before the query so that an empty result, with no tables or no
            ' rows, still returns "0".
            gf_RetrieveRecord = "0"
            Dim sSQLstring As String = "SELECT M_CashFlow_Header.Fin_HeaderCode FROM M_CashFlow_TransactionHeader WITH (NOLOCK) INNER JOIN M_CashFlow_Header WITH (NOLOCK) ON      M_CashFlow_TransactionHeader.Fin_HeaderCode = M_CashFlow_Header.Fin_HeaderCode WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_TransactionHeaderCode = '" & Replace(sFinTransactionHeaderCode, "'", "''") & "' AND       Show = 'True'"
            dt_Temp = clsConnection.gf_ExecuteDataset(sSQLstring)
            With dt_Temp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The cell is converted implicitly to String for the return value.
                            gf_RetrieveRecord = .Rows(0)("Fin_HeaderCode")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = "0"
        End Try
    End Function

    ''' <summary>
    ''' Checks the detail form in a fixed order and stops at the first failure, so at most one
    ''' ErrorProvider message shows at a time. Grid failures are the exception: they are marked on
    ''' the grid cells rather than on the ErrorProvider.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboType As FMerge_LookUp, ByRef cboForwardOption As FMerge_LookUp, ByRef grpBoxCOA As System.Windows.Forms.GroupBox, ByRef dgCustomDetailExtra As FMerge_DataGridViewEntry, ByRef grpbFormula As System.Windows.Forms.GroupBox, ByRef txtFormula As System.Windows.Forms.TextBox, ByRef cboValuesSetting As FMerge_LookUp, ByRef cboFormulaOption As FMerge_LookUp, ByRef chkForex As System.Windows.Forms.CheckBox, ByRef grpbForex As System.Windows.Forms.GroupBox, ByRef dgvForex As FMerge_DataGridViewEntry, ByRef grpbCashFlowTransaction As System.Windows.Forms.GroupBox, ByRef cboHeader As FMerge_LookUp, ByRef cboTransactionHeader As FMerge_LookUp) As Boolean
        Dim sParameterID As String
        Try
            gf_Validate = True
            ' Clearing first removes messages left by an earlier validation run.
            ErrorProvider.Clear()

            'row type validation
            If cboType.Text.Trim = "" Then
                ErrorProvider.SetError(cboType, clsError.resourcesError.GetString("InvalidFilterType")) : gf_Validate = False : Exit Function
            End If
            ' The selected type's ParameterID decides whether a values setting is required.
            sParameterID = clsExtended.IsDBStrNull(cboType.Text("ParameterID"))
            ' A values setting is required for every row type except Text and EntityGroup.
            If sParameterID <> "Text" Then
                If sParameterID <> "EntityGroup" Then
                    If cboValuesSetting.Text.Trim = "" Then
                        ErrorProvider.SetError(cboValuesSetting, clsError.resourcesError.GetString("InvUserInput")) : gf_Validate = False : Exit Function
                    End If
                End If
            End If
            'row type validation end here

            If grpBoxCOA.Visible Then
                ' The visible group boxes decide which checks run. For the chart-of-accounts
                ' group, a forward option is required and the range grid is checked with blnCOA
                ' True, so blank codes get the InvalidCode message.
                If cboForwardOption.Text.Trim = "" Then
                    ErrorProvider.SetError(cboForwardOption, clsError.resourcesError.GetString("InvForwardOption")) : gf_Validate = False : Exit Function
                End If
                ' The grid overload writes its own cell ErrorText, which is why no ErrorProvider
                ' message is set here.
                If Not gf_Validate(dgCustomDetailExtra, True) Then gf_Validate = False : Exit Function
            End If

            If grpbFormula.Visible Then
                ' Passes the text box so failures land on txtFormula. The literal "" for
                ' sErrorText only matters when no text box is given.
                If Not gf_ValidatedFormula(ErrorProvider, txtFormula.Text, txtFormula, "") Then gf_Validate = False : Exit Function

                ' Before the blank check below, cboFormulaOption gets ReturnID("Subtotal") when
                ' the forex box is unchecked and ReturnID("NotSubtotal") when it is checked.
                If Not chkForex.Checked Then
                    cboFormulaOption.ReturnID("Subtotal", "ParameterID")
                Else
                    cboFormulaOption.ReturnID("NotSubtotal", "ParameterID")
                End If

                If cboFormulaOption.Text.Trim = "" Then
                    ErrorProvider.SetError(cboFormulaOption, clsError.resourcesError.GetString("InvFormulaOption")) : gf_Validate = False : Exit Function
                End If
            End If

            If grpbForex.Visible Then
                ' Same range check as the chart-of-accounts grid, but with blnCOA False, so blank
                ' cells get the InvalidRange message.
                If Not gf_Validate(dgvForex, False) Then gf_Validate = False : Exit Function
            End If

            If grpbCashFlowTransaction.Visible Then
                ' A transaction header is only demanded once a cash flow header has been chosen.
                ' With no header chosen, both may stay blank.
                If cboHeader.Text.Trim <> "" Then
                    If cboTransactionHeader.Text.Trim = "" Then
                        ErrorProvider.SetError(cboTransactionHeader, clsError.resourcesError.GetString("InvalidCFTransactionDesc")) : gf_Validate = False : Exit Function
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception goes to the shared handler, and the form is treated as invalid.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks a From/To range grid by the cell Tag values and marks each missing one with cell
    ''' ErrorText. Unlike the caller, it keeps going after a failure, so every bad cell is marked in
    ''' one pass, and then it returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgObj As FMerge_DataGridViewEntry, ByRef blnCOA As Boolean) As Boolean
        Try
            gf_Validate = True
            With dgObj
                If .Rows.Count > 0 Then
                    ' A grid with a single row has that row fully checked. Both RangeFrom and
                    ' RangeTo need a Tag.
                    If .Rows.Count = 1 Then
                        For nIndex As Integer = 0 To .Rows.Count - 1
                            ' Rows whose No cell is blank are skipped entirely.
                            If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("No").Value) <> "" Then
                                If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeFrom").Tag) = "" Then
                                    If blnCOA Then
                                        .Rows(nIndex).Cells("RangeFrom").ErrorText = clsError.resourcesError.GetString("InvalidCode")
                                    Else
                                        .Rows(nIndex).Cells("RangeFrom").ErrorText = clsError.resourcesError.GetString("InvalidRange")
                                    End If
                                    gf_Validate = False
                                End If
                                If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeTo").Tag) = "" Then
                                    If blnCOA Then
                                        .Rows(nIndex).Cells("RangeTo").ErrorText = clsError.resourcesError.GetString("InvalidCode")
                                    Else
                                        .Rows(nIndex).Cells("RangeTo").ErrorText = clsError.resourcesError.GetString("InvalidRange")
                                    End If
                                    gf_Validate = False
                                End If
                            End If
                        Next
                    End If
                    ' With several rows, the loop stops at Count - 2, so the last row is never
                    ' checked. gf_SaveRecord skips the same row when writing.
                    If .Rows.Count > 1 Then
                        For nIndex As Integer = 0 To .Rows.Count - 2
                            If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("No").Value) <> "" Then
                                ' The first row must have both ends. For example, with four rows,
                                ' row 0 needs both Tags, rows 1 and 2 need both or neither, and
                                ' row 3 is ignored.
                                If nIndex = 0 Then
                                    If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeFrom").Tag) = "" Then
                                        If blnCOA Then
                                            .Rows(nIndex).Cells("RangeFrom").ErrorText = clsError.resourcesError.GetString("InvalidCode")
                                        Else
                                            .Rows(nIndex).Cells("RangeFrom").ErrorText = clsError.resourcesError.GetString("InvalidRange")
                                        End If
                                        gf_Validate = False
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeTo").Tag) = "" Then
                                        If blnCOA Then
                                            .Rows(nIndex).Cells("RangeTo").ErrorText = clsError.resourcesError.GetString("InvalidCode")
                                        Else
                                            .Rows(nIndex).Cells("RangeTo").ErrorText = clsError.resourcesError.GetString("InvalidRange")
                                        End If
                                        gf_Validate = False
                                    End If
                                Else
                                    ' Later rows may be wholly blank, but a row with only one end
                                    ' filled gets an error on the missing end.
                                    If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeTo").Tag) <> "" Then
                                        If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeFrom").Tag) = "" Then
                                            If blnCOA Then
                                                .Rows(nIndex).Cells("RangeFrom").ErrorText = clsError.resourcesError.GetString("InvalidCode")
                                            Else
                                                .Rows(nIndex).Cells("RangeFrom").ErrorText = clsError.resourcesError.GetString("InvalidRange")
                                            End If
                                            gf_Validate = False
                                        End If
                                    End If
                                    If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeFrom").Tag) <> "" Then
                                        If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeTo").Tag) = "" Then
                                            If blnCOA Then
                                                .Rows(nIndex).Cells("RangeTo").ErrorText = clsError.resourcesError.GetString("InvalidCode")
                                            Else
                                                .Rows(nIndex).Cells("RangeTo").ErrorText = clsError.resourcesError.GetString("InvalidRange")
                                            End If
                                            gf_Validate = False
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that formula text is "=SUM(x:y)", an arithmetic expression, or a single reference. It
    ''' returns False on the first problem found. The message goes to ErrorProvider against
    ''' txtFormula when txtFormula is set, or into the ByRef sErrorText otherwise. ErrorProvider is
    ''' only null-checked for Clear, so callers that pass a text box must also pass an
    ''' ErrorProvider.
    ''' </summary>
    Public Function gf_ValidatedFormula(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sInputStr As String, ByRef txtFormula As System.Windows.Forms.TextBox, ByRef sErrorText As String) As Boolean
        Try
            gf_ValidatedFormula = True
            If ErrorProvider IsNot Nothing Then ErrorProvider.Clear()

            ' This inner Try turns any runtime failure during parsing, such as an index out of
            ' range, into the generic formula error message.
            Try
                ' Empty input gets the InvalidFormula resource text instead of the literal message
                ' used for the other failures.
                If sInputStr = "" Then
                    If txtFormula IsNot Nothing Then
                        ErrorProvider.SetError(txtFormula, clsError.resourcesError.GetString("InvalidFormula"))
                    Else
                        sErrorText = clsError.resourcesError.GetString("InvalidFormula")
                    End If
                    gf_ValidatedFormula = False : Exit Function
                End If
                Dim sFormula = sInputStr

                ' Every accepted formula must start with "=". Anything else drops to the Else at
                ' the end of this block.
                If sFormula.StartsWith("=") Then
                    ' The search ignores case because of ToLower, so "=Sum(" and "=SUM(" both take
                    ' this branch.
                    If (sFormula.ToLower.Contains("=sum")) Then
                        Dim sTemp As String = sFormula
                        Dim sValidatedTempText As String
                        Dim within As Integer = 0

                        ' Drops the first four characters, which is "=SUM" when the formula starts
                        ' that way, leaving the bracketed part.
                        sTemp = sTemp.Substring(4)
                        If sTemp = "" Then
                            If txtFormula IsNot Nothing Then
                                ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                            Else
                                sErrorText = "The formula you typed contains an error"
                            End If
                            gf_ValidatedFormula = False : Exit Function
                        End If
                        ' After the function name, the text must open with "(" and end with ")".
                        ' For example, "=SUM(A1:A5" fails here because its last character is "5".
                        If Not sTemp.StartsWith("(") Then
                            If txtFormula IsNot Nothing Then
                                ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                            Else
                                sErrorText = "The formula you typed contains an error"
                            End If
                            gf_ValidatedFormula = False : Exit Function
                        End If
                        If sTemp(sTemp.Length - 1) <> ")" Then
                            If txtFormula IsNot Nothing Then
                                ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                            Else
                                sErrorText = "The formula you typed contains an error"
                            End If
                            gf_ValidatedFormula = False : Exit Function
                        End If

                        ' Strips the outer brackets. An empty remainder, as in "=SUM()", is
                        ' rejected next.
                        sTemp = sTemp.Substring(1)
                        sTemp = sTemp.Remove(sTemp.Length - 1, 1)
                        If sTemp = "" Then
                            If txtFormula IsNot Nothing Then
                                ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                            Else
                                sErrorText = "The formula you typed contains an error"
                            End If
                            gf_ValidatedFormula = False : Exit Function
                        End If

                        ' Maps the inner text to one class letter per character so the symbol
                        ' count and symbol position can be read off it.
                        sValidatedTempText = gf_ValidateString(sTemp)

                        ' Counts symbol characters. "A1:A5" maps to "ldsld", giving one symbol.
                        For K = 0 To sValidatedTempText.Length - 1
                            If sValidatedTempText(K) = "s" Then
                                within = within + 1
                            End If
                        Next
                        ' More than one symbol fails. For example, "A1:A5:A6" has two colons, and
                        ' "A1:A5+1" has a colon and a plus.
                        If within > 1 Then
                            If txtFormula IsNot Nothing Then
                                ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                            Else
                                sErrorText = "The formula you typed contains an error"
                            End If
                            gf_ValidatedFormula = False : Exit Function
                        Else
                            ' The single symbol must be a colon. "A1+A5" fails because "+" sits
                            ' where ":" is required. With no symbol at all, IndexOf gives -1, the
                            ' indexing throws, and the inner Catch reports the generic error.
                            within = 0
                            within = sValidatedTempText.IndexOf("s")
                            ' check after first bracket is : sign or no
                            If sTemp(within) <> ":" Then
                                If txtFormula IsNot Nothing Then
                                    ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                                Else
                                    sErrorText = "The formula you typed contains an error"
                                End If
                                gf_ValidatedFormula = False : Exit Function
                            End If
                        End If
                    Else
                        ' Any of the four operators selects arithmetic checking. "-" is tested
                        ' here too, so a leading minus also takes this path.
                        If sFormula.Contains("+") Or sFormula.Contains("-") Or sFormula.Contains("/") Or sFormula.Contains("*") Then
                            ' Runs the stored-procedure and bracket checks on the full text, "="
                            ' included, with level 0.
                            If Not gf_Validate(ErrorProvider, sFormula, 0, txtFormula, sErrorText) Then
                                gf_ValidatedFormula = False : Exit Function
                            End If
                            ' sTempToValidate holds the raw text without "=", and
                            ' sValidatedTempText holds its class string. Both are built from the
                            ' same text, so their indexes line up for the letter-then-zero check.
                            Dim sTemp As String = sFormula
                            sTemp = sTemp.Substring(1)
                            Dim sTempToValidate As String = sTemp
                            Dim sValidatedTempText As String = gf_ValidateString(sTemp)

                            'Check is any other symbol beside + - / * ( ) & d
                            sTemp = sTemp.Replace("+", "")
                            ' Operators and brackets are removed so that any symbol still left
                            ' must be something else.
                            sTemp = sTemp.Replace("-", "")
                            sTemp = sTemp.Replace("*", "")
                            sTemp = sTemp.Replace("/", "")
                            sTemp = sTemp.Replace("(", "")
                            sTemp = sTemp.Replace(")", "")

                            sTemp = gf_ValidateString(sTemp)

                            ' A symbol left after the removals fails. For example, "=A1+B1.5"
                            ' keeps "." and "=A1+B1:C1" keeps ":".
                            If sTemp.Contains("s") Then
                                If txtFormula IsNot Nothing Then
                                    ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                                Else
                                    sErrorText = "The formula you typed contains an error"
                                End If
                                gf_ValidatedFormula = False : Exit Function
                            End If

                            ' Passes the class string of the whole expression with the matching
                            ' raw text, so the positions checked are the original positions.
                            If Not gf_ValidatedFormula(ErrorProvider, txtFormula, sErrorText, sValidatedTempText, sTempToValidate) Then
                                gf_ValidatedFormula = False : Exit Function
                            End If
                        Else
                            ' With no operator and no SUM, the formula must be a single reference
                            ' such as "=A1".
                            Dim sTemp As String = sFormula
                            Dim sTempToValidate As String

                            sTemp = sTemp.Substring(1)

                            sTempToValidate = sTemp 'this temp value needs to save for validating other esheet number

                            sTemp = gf_ValidateString(sTemp)

                            ' Any symbol here gets the "not supported" message rather than the
                            ' generic one. For example, "=A1:B2" without SUM fails here.
                            If sTemp.Contains("s") Then
                                If txtFormula IsNot Nothing Then
                                    ErrorProvider.SetError(txtFormula, "The formula you typed is not supported")
                                Else
                                    sErrorText = "The formula you typed is not supported"
                                End If
                                gf_ValidatedFormula = False
                                Exit Function
                            End If

                            ' At least one digit is required, so "=A" alone is rejected.
                            If Not sTemp.Contains("d") Then
                                If txtFormula IsNot Nothing Then
                                    ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                                Else
                                    sErrorText = "The formula you typed contains an error"
                                End If
                                gf_ValidatedFormula = False : Exit Function
                            End If

                            ' Same letter-then-zero check. Here sTemp already holds the class
                            ' string and sTempToValidate holds the raw text.
                            If Not gf_ValidatedFormula(ErrorProvider, txtFormula, sErrorText, sTemp, sTempToValidate) Then
                                gf_ValidatedFormula = False : Exit Function
                            End If
                        End If
                    End If
                Else
                    ' Text not starting with "=" lands here with the generic message.
                    If txtFormula IsNot Nothing Then
                        ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                    Else
                        sErrorText = "The formula you typed contains an error"
                    End If
                    gf_ValidatedFormula = False : Exit Function
                End If

            Catch ex As Exception
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                Else
                    sErrorText = "The formula you typed contains an error"
                End If
                gf_ValidatedFormula = False : Exit Function
            End Try
        Catch ex As Exception
            ' The outer Catch only sets the result. Failures that reach it leave no message on the
            ' ErrorProvider or in sErrorText.
            gf_ValidatedFormula = False
        End Try

    End Function

    ''' <summary>
    ''' Walks the class string and the raw text in step. It rejects a digit 0 that directly follows
    ''' a letter. For example, "A0+B1" fails at index 1, while "A10" passes because its 0 follows a
    ''' digit. The class string goes in sTempText and the raw text in sValidatedTempText, and both
    ''' must be the same length.
    ''' </summary>
    Private Function gf_ValidatedFormula(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtFormula As System.Windows.Forms.TextBox, ByRef sErrorText As String, ByRef sTempText As String, ByRef sValidatedTempText As String) As Boolean 'S = symbol, d = digit, l = letter
        Try
            gf_ValidatedFormula = True

            For K = 0 To sTempText.Length - 1 ' check d beside left bracket or combination of d beside right bracket
                If sTempText(K) = "d" Then
                    ' Position 0 has no preceding character, so a leading digit is never tested.
                    If K <> 0 Then
                        ' A digit after a digit passes. Only the first digit after a letter is
                        ' tested.
                        If sTempText(K - 1) = "d" Then
                            Continue For
                        Else
                            If sTempText(K - 1) = "l" Then
                                ' Indexes the raw text at the same position to see the actual
                                ' character behind the "d".
                                If sValidatedTempText(K).ToString.ToUpper = "0" Then
                                    If txtFormula IsNot Nothing Then
                                        ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                                    Else
                                        sErrorText = "The formula you typed contains an error"
                                    End If
                                    gf_ValidatedFormula = False : Exit Function
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            gf_ValidatedFormula = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the Movement_Entity_Formula_Validation stored procedure with the formula text and a
    ''' level, then checks bracket order in the text itself. The first non-empty error output from
    ''' the procedure becomes the message. When no text box is given, the message goes into
    ''' sErrorText.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sInputStr As String, ByRef iType As Integer, ByRef txtFormula As System.Windows.Forms.TextBox, ByRef sErrorText As String) As Boolean
        Try
            gf_Validate = True
            If ErrorProvider IsNot Nothing Then ErrorProvider.Clear()

            Dim sProcName As String

            sProcName = "Movement_Entity_Formula_Validation"
            ' The parameter is sized to the input's exact length, so the whole formula is sent.
            Dim prmSourceString As New SqlClient.SqlParameter("@input_str", SqlDbType.NVarChar, Len(sInputStr))
            Dim prmIntType As New SqlClient.SqlParameter("@LevelFormula", SqlDbType.Int)
            '*      out parameters
            Dim prmErrorSymbol_1 As New SqlClient.SqlParameter("@ErrorSymbol_1", SqlDbType.NVarChar, 100)
            Dim prmErrorSymbol_2 As New SqlClient.SqlParameter("@ErrorSymbol_2", SqlDbType.NVarChar, 100)
            Dim prmErrorSymbol_3 As New SqlClient.SqlParameter("@ErrorSymbol_3", SqlDbType.NVarChar, 100)
            Dim prmErrorSymbol_4 As New SqlClient.SqlParameter("@ErrorSymbol_4", SqlDbType.NVarChar, 100)
            Dim prmErrorSymbol_5 As New SqlClient.SqlParameter("@ErrorSymbol_5", SqlDbType.NVarChar, 100)
            Dim prmErrorSymbol_6 As New SqlClient.SqlParameter("@ErrorSymbol_6", SqlDbType.NVarChar, 100)
            Dim prmErrorSignal As New SqlClient.SqlParameter("@ErrorSignal", SqlDbType.NVarChar, 100)

            prmSourceString.Value = sInputStr
            ' Level comes from iType. The only call in this class passes 0.
            prmIntType.Value = iType
            prmErrorSymbol_1.Direction = ParameterDirection.Output
            prmErrorSymbol_2.Direction = ParameterDirection.Output
            prmErrorSymbol_3.Direction = ParameterDirection.Output
            prmErrorSymbol_4.Direction = ParameterDirection.Output
            prmErrorSymbol_5.Direction = ParameterDirection.Output
            prmErrorSymbol_6.Direction = ParameterDirection.Output
            prmErrorSignal.Direction = ParameterDirection.Output

            ' The six error outputs and the signal are filled by the procedure during this call.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmSourceString, prmIntType, prmErrorSymbol_1, prmErrorSymbol_2, prmErrorSymbol_3, prmErrorSymbol_4, prmErrorSymbol_5, prmErrorSymbol_6, prmErrorSignal)

            ' The outputs are read in order 1 to 6, and only the first non-empty one is reported
            ' before returning False.
            If prmErrorSymbol_1.Value <> "" Then
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, CStr(prmErrorSymbol_1.Value))
                Else
                    sErrorText = CStr(prmErrorSymbol_1.Value)
                End If
                gf_Validate = False : Exit Function
            ElseIf prmErrorSymbol_2.Value <> "" Then
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, CStr(prmErrorSymbol_2.Value))
                Else
                    sErrorText = CStr(prmErrorSymbol_2.Value)
                End If
                gf_Validate = False : Exit Function
            ElseIf prmErrorSymbol_3.Value <> "" Then
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, CStr(prmErrorSymbol_3.Value))
                Else
                    sErrorText = CStr(prmErrorSymbol_3.Value)
                End If
                gf_Validate = False : Exit Function
            ElseIf prmErrorSymbol_4.Value <> "" Then
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, CStr(prmErrorSymbol_4.Value))
                Else
                    sErrorText = CStr(prmErrorSymbol_4.Value)
                End If
                gf_Validate = False : Exit Function
            ElseIf prmErrorSymbol_5.Value <> "" Then
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, CStr(prmErrorSymbol_5.Value))
                Else
                    sErrorText = CStr(prmErrorSymbol_5.Value)
                End If
                gf_Validate = False : Exit Function
            ElseIf prmErrorSymbol_6.Value <> "" Then
                If txtFormula IsNot Nothing Then
                    ErrorProvider.SetError(txtFormula, CStr(prmErrorSymbol_6.Value))
                Else
                    sErrorText = CStr(prmErrorSymbol_6.Value)
                End If
                gf_Validate = False : Exit Function
            End If

            ' The character class holds "(", "," and ")", so commas are matched along with
            ' brackets.
            Dim rxCountChar As New System.Text.RegularExpressions.Regex("[(,)]")
            Dim mc As System.Text.RegularExpressions.MatchCollection
            mc = rxCountChar.Matches(sInputStr)
            Dim nLeftBracketCount As Integer = 0
            Dim nRightBracketCount As Integer = 0
            Dim nValidate As Integer = 0

            ' A formula with no brackets or commas skips the bracket checks entirely.
            If mc.Count > 0 Then
                If mc(0).Value = ")" Then   'first character cannot be right bracket, so check the first element value
                    If txtFormula IsNot Nothing Then
                        ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                    Else
                        sErrorText = "The formula you typed contains an error"
                    End If
                    gf_Validate = False : Exit Function
                End If
                ' Commas count as matches too, so "=SUM(A1),B1" fails because its last match is
                ' the comma. "=(A1+B1" fails because its last match is "(".
                If mc(mc.Count - 1).Value <> ")" Then   'last character always formula end with right bracket, so check the last element value
                    If txtFormula IsNot Nothing Then
                        ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                    Else
                        sErrorText = "The formula you typed contains an error"
                    End If
                    gf_Validate = False : Exit Function
                End If
                For K = 0 To mc.Count - 1
                    If mc(K).Value = "(" Then
                        nLeftBracketCount += 1
                    End If
                    If mc(K).Value = ")" Then
                        ' Closes are counted downward, so nValidate is opens minus closes so far.
                        ' Going below zero means a ")" came before its "(". For "(A1+B1))" the
                        ' totals run 1, 0, -1 and the second ")" fails. The final total must also
                        ' be zero.
                        nRightBracketCount -= 1
                    End If
                    nValidate = nLeftBracketCount + nRightBracketCount
                    If nValidate < 0 Then
                        If txtFormula IsNot Nothing Then
                            ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                        Else
                            sErrorText = "The formula you typed contains an error"
                        End If
                        gf_Validate = False : Exit Function
                    End If
                Next
                If nValidate <> 0 Then
                    If txtFormula IsNot Nothing Then
                        ErrorProvider.SetError(txtFormula, "The formula you typed contains an error")
                    Else
                        sErrorText = "The formula you typed contains an error"
                    End If
                    gf_Validate = False : Exit Function
                End If
            End If
        Catch ex As Exception
            ' Errors from the procedure call or the checks are handed to the shared handler, and
            ' the result is False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Builds a pattern with one letter per character: "d" for digits, "l" for letters and "s" for
    ''' symbols, punctuation and spaces. For example, "A1+B" becomes "ldsl". A character that fits
    ''' none of the classes adds nothing, so the pattern is then shorter than the input.
    ''' </summary>
    Public Function gf_ValidateString(ByRef sValidate As String) As String
        Try
            gf_ValidateString = ""
            Dim sChar As String

            For K = 0 To sValidate.Length - 1
                sChar = sValidate(K)
                If Char.IsDigit(sChar) = True Then
                    gf_ValidateString = gf_ValidateString & "d"
                ElseIf Char.IsLetter(sChar) = True Then
                    gf_ValidateString = gf_ValidateString & "l"
                ElseIf Char.IsNumber(sChar) = True Then
                    gf_ValidateString = gf_ValidateString & "d"
                ElseIf Char.IsSymbol(sChar) = True Then
                    gf_ValidateString = gf_ValidateString & "s"
                ElseIf Char.IsPunctuation(sChar) = True Then
                    gf_ValidateString = gf_ValidateString & "s"
                ElseIf Char.IsSeparator(sChar) = True Then
                    gf_ValidateString = gf_ValidateString & "s"
                ElseIf Char.IsSurrogate(sChar) = True Then
                    ' Lone surrogate halves count as symbols.
                    gf_ValidateString = gf_ValidateString & "s"
                ElseIf Char.IsWhiteSpace(sChar) = True Then
                    ' Tested after IsSeparator, which already covers the ordinary space. This
                    ' branch catches whitespace such as a tab.
                    gf_ValidateString = gf_ValidateString & "s"
                End If
            Next
        Catch ex As Exception
            ' On failure the pattern is empty, which the callers then see as containing no "s" and
            ' no "d".
            gf_ValidateString = ""
        End Try
    End Function

    ''' <summary>
    ''' Writes the detail rows for one column and row pair into objReturn. Each visible section
    ''' first deletes every existing row for that pair and then adds its own, so when several
    ''' sections apply only the last one's rows remain. A Values2 or Values4 type replaces
    ''' everything with a single row at the end. A failed delete makes the result False, but later
    ''' sections still run.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef grpBoxCOA As System.Windows.Forms.GroupBox, ByRef dgCustomDetailExtra As FMerge_DataGridViewEntry, ByRef cboForwardOption As FMerge_LookUp, ByRef grpbFormula As System.Windows.Forms.GroupBox, ByRef txtFormula As System.Windows.Forms.TextBox, ByRef sParentColumnCode As String, ByRef sParentRowCode As String, ByRef objReturn As Object, ByRef cboType As FMerge_LookUp, ByRef cboValuesSetting As FMerge_LookUp, ByRef cboNature As FMerge_LookUp, ByRef cboFormulaOption As FMerge_LookUp, ByRef grpbForex As System.Windows.Forms.GroupBox, ByRef dgvForex As FMerge_DataGridViewEntry, ByRef chkValidatedZero As System.Windows.Forms.CheckBox, ByRef grpbCashFlowTransaction As System.Windows.Forms.GroupBox, ByRef cboTransactionHeader As FMerge_LookUp, ByRef cboCFNature As FMerge_LookUp, ByRef grpbCashFlowTransfer As System.Windows.Forms.GroupBox, ByRef cboCFTransferSubCat As FMerge_LookUp, ByRef cboCFTransferNature As FMerge_LookUp) As Boolean
        Try
            gf_SaveRecord = True
            Dim nRow As Integer
            Dim nDetailID As Integer
            Dim sParameterID As String

            ' The chart-of-accounts grid gives one row per complete range, with ForwardOption
            ' filled and the formula and cash flow columns blank.
            If grpBoxCOA.Visible Then
                If gf_DeleteRecord(objReturn, sParentColumnCode, sParentRowCode, True, "") Then
                    nDetailID = 0
                    With dgCustomDetailExtra
                        If .Rows.Count > 0 Then
                            ' The upper bound is 0 for a single-row grid and Count - 2 otherwise,
                            ' matching the rows the grid validation checks. For example, a
                            ' four-row grid writes from rows 0 to 2 only.
                            For nIndex As Integer = 0 To IIf(.Rows.Count = 1, .Rows.Count - 1, .Rows.Count - 2)
                                ' Rows are written only when both range Values are non-blank. The
                                ' validation checks the Tags, while here the Values decide.
                                If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeFrom").Value) <> "" And clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeTo").Value) <> "" Then
                                    objReturn.Rows.Add()
                                    nRow = objReturn.Rows.Count - 1
                                    objReturn.Rows(nRow).item("ColumnCode") = sParentColumnCode
                                    objReturn.Rows(nRow).item("RowCode") = sParentRowCode
                                    objReturn.Rows(nRow).item("ExtraType") = cboType.Text("ParameterID")
                                    ' RowIndex counts only the rows actually written, so skipped
                                    ' grid rows leave no gaps. Three written rows get 1, 2 and 3.
                                    nDetailID = nDetailID + 1
                                    objReturn.Rows(nRow).item("RowIndex") = nDetailID
                                    objReturn.Rows(nRow).item("FromRange") = .Rows(nIndex).Cells("RangeFrom").Value
                                    ' The Value cell holds the range text and the Tag holds the
                                    ' code, and each is stored in its own column.
                                    objReturn.Rows(nRow).item("FromCOACode") = .Rows(nIndex).Cells("RangeFrom").Tag
                                    objReturn.Rows(nRow).item("ToRange") = .Rows(nIndex).Cells("RangeTo").Value
                                    objReturn.Rows(nRow).item("ToCOACode") = .Rows(nIndex).Cells("RangeTo").Tag
                                    objReturn.Rows(nRow).item("ForwardOption") = cboForwardOption.Text("ParameterID")
                                    objReturn.Rows(nRow).item("Formula") = ""
                                    objReturn.Rows(nRow).item("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    ' With no nature selected, the row falls back to "+".
                                    If clsExtended.IsDBStrNull(cboNature.Text("ParameterID")) <> "" Then
                                        objReturn.Rows(nRow).item("Nature") = cboNature.Text("ParameterID")
                                    Else
                                        objReturn.Rows(nRow).item("Nature") = "+"
                                    End If
                                    ' Columns that do not apply to this section are set to "" so
                                    ' every row fills the same full set of columns.
                                    objReturn.Rows(nRow).item("FormulaOption") = ""
                                    objReturn.Rows(nRow).item("ValidatedZero") = ""
                                    objReturn.Rows(nRow).item("Fin_TransactionHeaderCode") = ""
                                    objReturn.Rows(nRow).item("CFNature") = ""
                                    objReturn.Rows(nRow).item("Fin_TransferSubCatCode") = ""
                                    objReturn.Rows(nRow).item("CFTransferSubCatNature") = ""
                                End If
                            Next
                        End If
                    End With
                Else 'error occur when deletion
                    gf_SaveRecord = False
                End If
            End If
            ' A formula gives a single row with RowIndex 1, carrying the formula text, formula
            ' option and the zero flag.
            If grpbFormula.Visible Then
                If gf_DeleteRecord(objReturn, sParentColumnCode, sParentRowCode, True, "") Then
                    objReturn.Rows.Add()
                    nRow = objReturn.Rows.Count - 1
                    objReturn.Rows(nRow).item("ColumnCode") = sParentColumnCode
                    objReturn.Rows(nRow).item("RowCode") = sParentRowCode
                    objReturn.Rows(nRow).item("ExtraType") = cboType.Text("ParameterID")
                    objReturn.Rows(nRow).item("RowIndex") = 1
                    objReturn.Rows(nRow).item("FromRange") = ""
                    objReturn.Rows(nRow).item("FromCOACode") = ""
                    objReturn.Rows(nRow).item("ToRange") = ""
                    objReturn.Rows(nRow).item("ToCOACode") = ""
                    objReturn.Rows(nRow).item("ForwardOption") = ""
                    objReturn.Rows(nRow).item("Formula") = txtFormula.Text
                    objReturn.Rows(nRow).item("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                    If clsExtended.IsDBStrNull(cboNature.Text("ParameterID")) <> "" Then
                        objReturn.Rows(nRow).item("Nature") = cboNature.Text("ParameterID")
                    Else
                        objReturn.Rows(nRow).item("Nature") = "+"
                    End If
                    objReturn.Rows(nRow).item("FormulaOption") = cboFormulaOption.Text("ParameterID")
                    ' ValidatedZero is stored as the text "True" or "False" here, and as "" in
                    ' every other section.
                    If chkValidatedZero.Checked Then
                        objReturn.Rows(nRow).item("ValidatedZero") = "True"
                    Else
                        objReturn.Rows(nRow).item("ValidatedZero") = "False"
                    End If
                    objReturn.Rows(nRow).item("Fin_TransactionHeaderCode") = ""
                    objReturn.Rows(nRow).item("CFNature") = ""
                    objReturn.Rows(nRow).item("Fin_TransferSubCatCode") = ""
                    objReturn.Rows(nRow).item("CFTransferSubCatNature") = ""
                Else 'error occur when deletion
                    gf_SaveRecord = False
                End If
            End If
            ' The forex grid is written the same way as the chart-of-accounts grid, except that
            ' ForwardOption stays blank.
            If grpbForex.Visible Then
                If gf_DeleteRecord(objReturn, sParentColumnCode, sParentRowCode, True, "") Then
                    nDetailID = 0
                    With dgvForex
                        If .Rows.Count > 0 Then
                            For nIndex As Integer = 0 To IIf(.Rows.Count = 1, .Rows.Count - 1, .Rows.Count - 2)
                                If clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeFrom").Value) <> "" And clsExtended.IsDBStrNull(.Rows(nIndex).Cells("RangeTo").Value) <> "" Then
                                    objReturn.Rows.Add()
                                    nRow = objReturn.Rows.Count - 1
                                    objReturn.Rows(nRow).item("ColumnCode") = sParentColumnCode
                                    objReturn.Rows(nRow).item("RowCode") = sParentRowCode
                                    objReturn.Rows(nRow).item("ExtraType") = cboType.Text("ParameterID")
                                    nDetailID = nDetailID + 1
                                    objReturn.Rows(nRow).item("RowIndex") = nDetailID
                                    objReturn.Rows(nRow).item("FromRange") = .Rows(nIndex).Cells("RangeFrom").Value
                                    objReturn.Rows(nRow).item("FromCOACode") = .Rows(nIndex).Cells("RangeFrom").Tag
                                    objReturn.Rows(nRow).item("ToRange") = .Rows(nIndex).Cells("RangeTo").Value
                                    objReturn.Rows(nRow).item("ToCOACode") = .Rows(nIndex).Cells("RangeTo").Tag
                                    objReturn.Rows(nRow).item("ForwardOption") = ""
                                    objReturn.Rows(nRow).item("Formula") = ""
                                    objReturn.Rows(nRow).item("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                                    If clsExtended.IsDBStrNull(cboNature.Text("ParameterID")) <> "" Then
                                        objReturn.Rows(nRow).item("Nature") = cboNature.Text("ParameterID")
                                    Else
                                        objReturn.Rows(nRow).item("Nature") = "+"
                                    End If
                                    objReturn.Rows(nRow).item("FormulaOption") = ""
                                    objReturn.Rows(nRow).item("ValidatedZero") = ""
                                    objReturn.Rows(nRow).item("Fin_TransactionHeaderCode") = ""
                                    objReturn.Rows(nRow).item("CFNature") = ""
                                    objReturn.Rows(nRow).item("Fin_TransferSubCatCode") = ""
                                    objReturn.Rows(nRow).item("CFTransferSubCatNature") = ""
                                End If
                            Next
                        End If
                    End With
                Else 'error occur when deletion
                    gf_SaveRecord = False
                End If
            End If
            ' The cash flow transaction section writes one row whose transaction and transfer
            ' columns are filled only when their combos have a choice.
            If grpbCashFlowTransaction.Visible Then
                If gf_DeleteRecord(objReturn, sParentColumnCode, sParentRowCode, True, "") Then
                    objReturn.Rows.Add()
                    nRow = objReturn.Rows.Count - 1
                    objReturn.Rows(nRow).item("ColumnCode") = sParentColumnCode
                    objReturn.Rows(nRow).item("RowCode") = sParentRowCode
                    objReturn.Rows(nRow).item("ExtraType") = cboType.Text("ParameterID")
                    objReturn.Rows(nRow).item("RowIndex") = 1
                    objReturn.Rows(nRow).item("FromRange") = ""
                    objReturn.Rows(nRow).item("FromCOACode") = ""
                    objReturn.Rows(nRow).item("ToRange") = ""
                    objReturn.Rows(nRow).item("ToCOACode") = ""
                    objReturn.Rows(nRow).item("ForwardOption") = ""
                    objReturn.Rows(nRow).item("Formula") = ""
                    objReturn.Rows(nRow).item("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                    If clsExtended.IsDBStrNull(cboNature.Text("ParameterID")) <> "" Then
                        objReturn.Rows(nRow).item("Nature") = cboNature.Text("ParameterID")
                    Else
                        objReturn.Rows(nRow).item("Nature") = "+"
                    End If
                    objReturn.Rows(nRow).item("FormulaOption") = ""
                    objReturn.Rows(nRow).item("ValidatedZero") = ""
                    ' With no transaction header chosen, both the code and its nature are blank.
                    ' Otherwise the code comes from the combo, and its nature defaults to "+" when
                    ' no nature is selected.
                    If cboTransactionHeader.Text.Trim = "" Then
                        objReturn.Rows(nRow).item("Fin_TransactionHeaderCode") = ""
                        objReturn.Rows(nRow).item("CFNature") = ""
                    Else
                        objReturn.Rows(nRow).item("Fin_TransactionHeaderCode") = cboTransactionHeader.Text("Fin_TransactionHeaderCode")
                        If clsExtended.IsDBStrNull(cboCFNature.Text("ParameterID")) <> "" Then
                            objReturn.Rows(nRow).item("CFNature") = cboCFNature.Text("ParameterID")
                        Else
                            objReturn.Rows(nRow).item("CFNature") = "+"
                        End If
                    End If
                    ' The transfer subcategory works the same way: blank when none is chosen,
                    ' otherwise Fin_SubCategoryCode with its nature defaulting to "+".
                    If cboCFTransferSubCat.Text.Trim = "" Then
                        objReturn.Rows(nRow).item("Fin_TransferSubCatCode") = ""
                        objReturn.Rows(nRow).item("CFTransferSubCatNature") = ""
                    Else
                        objReturn.Rows(nRow).item("Fin_TransferSubCatCode") = cboCFTransferSubCat.Text("Fin_SubCategoryCode")
                        If clsExtended.IsDBStrNull(cboCFTransferNature.Text("ParameterID")) <> "" Then
                            objReturn.Rows(nRow).item("CFTransferSubCatNature") = cboCFTransferNature.Text("ParameterID")
                        Else
                            objReturn.Rows(nRow).item("CFTransferSubCatNature") = "+"
                        End If
                    End If
                Else 'error occur when deletion
                    gf_SaveRecord = False
                End If
            End If

            ' For types Values2 and Values4, everything written above for the pair is deleted
            ' again and replaced by one plain row.
            sParameterID = clsExtended.IsDBStrNull(cboType.Text("ParameterID"))
            If sParameterID = "Values2" Or sParameterID = "Values4" Then
                If gf_DeleteRecord(objReturn, sParentColumnCode, sParentRowCode, True, "") Then
                    If Not gf_SaveRecord(objReturn, sParentColumnCode, sParentRowCode, sParameterID, cboValuesSetting, cboNature) Then gf_SaveRecord = False
                Else
                    gf_SaveRecord = False
                End If
            End If

        Catch ex As Exception
            ' An exception partway through can leave objReturn with some rows already deleted or
            ' added.
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Appends one row for the pair with the given ExtraType and RowIndex 1. Only UserInputSetting
    ''' and Nature, defaulting to "+", carry values; every other column is blank.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef objReturn As Object, ByRef sParentColumnCode As String, ByRef sParentRowCode As String, ByRef sParameterID As String, ByRef cboValuesSetting As FMerge_LookUp, ByRef cboNature As FMerge_LookUp) As Boolean
        Try
            gf_SaveRecord = True
            Dim nRow As Integer

            With objReturn
                .Rows.Add()
                nRow = .Rows.Count - 1
                .Rows(nRow).item("ColumnCode") = sParentColumnCode
                .Rows(nRow).item("RowCode") = sParentRowCode
                .Rows(nRow).item("ExtraType") = sParameterID
                .Rows(nRow).item("RowIndex") = 1
                .Rows(nRow).item("FromRange") = ""
                .Rows(nRow).item("FromCOACode") = ""
                .Rows(nRow).item("ToRange") = ""
                .Rows(nRow).item("ToCOACode") = ""
                .Rows(nRow).item("ForwardOption") = ""
                .Rows(nRow).item("Formula") = ""
                .Rows(nRow).item("UserInputSetting") = cboValuesSetting.Text("ParameterID")
                If clsExtended.IsDBStrNull(cboNature.Text("ParameterID")) <> "" Then
                    .Rows(nRow).item("Nature") = cboNature.Text("ParameterID")
                Else
                    .Rows(nRow).item("Nature") = "+"
                End If
                .Rows(nRow).item("FormulaOption") = ""
                .Rows(nRow).item("ValidatedZero") = ""
                .Rows(nRow).item("Fin_TransactionHeaderCode") = ""
                .Rows(nRow).item("CFNature") = ""
                .Rows(nRow).item("Fin_TransferSubCatCode") = ""
                .Rows(nRow).item("CFTransferSubCatNature") = ""
            End With

        Catch ex As Exception
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Removes rows from objReturn that match the column and row codes. When blnAll is False,
    ''' ExtraType must equal sType as well. Every call in this class passes True. objReturn is
    ''' late-bound and needs Rows and Select, as on a DataTable.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef objReturn As Object, ByRef sParentColumnCode As String, ByVal sParentRowCode As String, ByRef blnAll As Boolean, Optional ByRef sType As String = "") As Boolean
        Try
            gf_DeleteRecord = True
            Dim sFilter As String
            Dim allDataRow() As System.Data.DataRow

            ' Codes are placed inside single quotes in a DataTable filter expression.
            sFilter = "ColumnCode = '" & sParentColumnCode & "' AND RowCode = '" & sParentRowCode & "'"
            If Not blnAll Then
                sFilter = sFilter & " AND ExtraType = '" & sType & "'"
            End If
            ' An empty table skips the Select.
            If objReturn.Rows.Count > 0 Then
                ' On a DataTable, Select skips rows already marked Deleted, so repeated deletes
                ' for the same pair find nothing new.
                allDataRow = objReturn.Select(sFilter)
                If allDataRow.Length > 0 Then
                    ' On a DataTable, Delete removes rows added since the last AcceptChanges
                    ' outright and only marks older rows as Deleted, so those older rows stay in
                    ' Rows.Count.
                    For Index As Integer = allDataRow.Length - 1 To 0 Step -1
                        allDataRow(Index).Delete()
                    Next
                End If
            End If

        Catch ex As Exception
            gf_DeleteRecord = False
        End Try
    End Function

End Class
