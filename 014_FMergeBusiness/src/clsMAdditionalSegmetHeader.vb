' Maintains the segment information headers of the current company (table M_SegmentInfo_Header):
' it fills a summary grid, validates a code and description entered on a form, saves by insert or
' update, and deletes. Validation runs before saving and deleting: for a save it checks the text
' and looks for duplicates with the three-argument gf_RetrieveRecord; otherwise it looks for
' references with the two-argument overload. Save and delete both write an audit trail entry first
' and call the stored procedure only if that entry succeeds. All queries are scoped by the shared
' gCompanyCode. Numeric keys reach SQL text through lf_KeyText.
Imports FMergeBusiness
Namespace Global.FMergeBusiness


    Public Class clsMAdditionalSegmetHeader
        Inherits clsData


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
        ''' Binds every header row of the current company to the grid, then adjusts columns by name,
        ''' so the query must keep returning Fin_SegmentInfoHeaderCode, HeaderCode and Description.
        ''' Any error goes to the shared error handler.
        ''' </summary>
        Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean
            Dim ldsResult As DataSet
            Dim lstrSQLStatement As String

            Try

                lstrSQLStatement = "SELECT Fin_SegmentInfoHeaderCode, HeaderCode, Description FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"
                ldsResult = clsConnection.gf_ExecuteDataset(lstrSQLStatement)
                With dgvSummary.dgvData

                    .DataSource = ldsResult.Tables(0)
                    .Refresh()

                    ' The key column stays in the bound table for row lookups but is hidden from
                    ' the user.
                    .Columns("Fin_SegmentInfoHeaderCode").Visible = False
                    .Columns("HeaderCode").HeaderText = "Code"
                    .Columns("Description").HeaderText = "Header Description"

                    .Columns("HeaderCode").Width = 80
                    .Columns("Description").Width = 400

                End With

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
            End Try
        End Function

        ''' <summary>
        ''' Returns True only when every check passes. A failed check sets a message on the
        ''' offending control and stops at the first failure, so only one error shows at a time.
        ''' </summary>
        Public Overloads Function gf_Validate(ByRef ErrorProvider As Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                    ByRef sType As String, ByRef sSegmentInfoHeaderCode As String) As Boolean

            Dim lstrCode As String
            Dim lstrString As String
            Try

                ' Clears errors left by an earlier attempt before the new checks set their own.
                ErrorProvider.Clear()
                Gf_Validate = True

                ' Only the exact text "Save" runs the field checks; any other sType is treated as
                ' a delete and runs the usage check instead.
                If sType = "Save" Then
                    If txtCode.Text.Trim = "" Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidSegmentAdditionalCode"))
                        Return False
                    End If

                    If txtDescription.Text.Trim = "" Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                        Return False
                    End If


                    lstrCode = txtCode.Text

                    ' Tests the untrimmed text, so a code with a leading, trailing or inner space
                    ' is rejected, for example "AB C" or " AB".
                    If lstrCode.Contains(" ") = True Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                        Return False
                    End If

                    ' Because the trimmed text is non-empty, the text has at least one character,
                    ' so both Substring calls stay in range. For example, " Sales" fails on its
                    ' first character and "Sales " fails on its last.
                    If txtDescription.Text.Trim <> "" Then
                        lstrString = txtDescription.Text.Substring(0, 1)

                        If lstrString = " " Then
                            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                            Return False
                        End If

                        lstrString = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                        If lstrString = " " Then
                            ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                            Return False
                        End If

                    End If

                    ' The lookup returns False when another row already holds this code;
                    ' sSegmentInfoHeaderCode is passed so that, on an edit, the record's own row
                    ' is not counted.
                    If gf_RetrieveRecord(sSegmentInfoHeaderCode, "code", txtCode.Text) = False Then
                        ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("RedundantName"))
                        Return False
                    End If

                    If gf_RetrieveRecord(sSegmentInfoHeaderCode, "Description", txtDescription.Text) = False Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("redundantDescription"))
                        Return False
                    End If

                Else

                    ' The two-argument overload never reads its second argument; it returns False
                    ' when the header is referenced elsewhere.
                    If gf_RetrieveRecord(sSegmentInfoHeaderCode, "delete") = False Then
                        gclsError.gf_ErrorHandler("InvalidUsed", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                        Return False
                    End If
                End If
            Catch ex As Exception
                ' Any exception during validation counts as a failure.
                Gf_Validate = False
                gclsError.gf_ErrorHandler(ex, False)
            End Try
        End Function

        ''' <summary>
        ''' An empty sSegmentInfoHeaderCode means a new record; otherwise it holds the numeric key
        ''' of the row to update. The function returns False if the audit entry fails or an
        ''' exception occurs.
        ''' </summary>
        Public Overloads Function gf_SaveRecord(ByRef sSegmentInfoHeaderCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef sFormName As String) As Boolean

            Dim lstrSPName As String
            Dim lparam1 As System.Data.SqlClient.SqlParameter
            Dim lparamSegmentInfoHeaderCode As System.Data.SqlClient.SqlParameter
            Dim lparamGroupCode As System.Data.SqlClient.SqlParameter
            Dim lparamCode As System.Data.SqlClient.SqlParameter
            Dim lparamDescription As System.Data.SqlClient.SqlParameter
            Dim lparamLoginId As System.Data.SqlClient.SqlParameter

            Dim sReturnValue As String
            Dim sHistoryValue As String
            Dim sChanges As String
            Dim lstrCurCode As String

            Try

                sReturnValue = ""
                sHistoryValue = ""
                sChanges = ""


                gf_SaveRecord = True

                lparamSegmentInfoHeaderCode = New System.Data.SqlClient.SqlParameter("@FinSegmentInfoHeaderCode", SqlDbType.Int)
                lparamGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
                lparamCode = New System.Data.SqlClient.SqlParameter("@HeaderCode", SqlDbType.NVarChar, 20)
                lparam1 = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
                lparamLoginId = New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

                ' For an insert the key parameter is sent as 0 and the audit action is "Insert".
                If sSegmentInfoHeaderCode = "" Then
                    lstrSPName = "Finproc_M_SegmentInfo_HeaderInsert"
                    lparamSegmentInfoHeaderCode.Value = 0
                    sReturnValue = "Insert"

                Else
                    ' Reads the stored code before it is overwritten so that a renamed code can be
                    ' recorded in the audit text. For example, "A1" renamed to "B1" gives: Code
                    ' has been change from "A1" to "B1".
                    lstrCurCode = gf_RetrieveCode(sSegmentInfoHeaderCode)

                    If lstrCurCode <> txtCode.Text Then
                        sChanges = "Code has been change from """ & lstrCurCode & """ to """ & txtCode.Text & """"
                    End If

                    lstrSPName = "Finproc_M_SegmentInfo_HeaderUpdate"
                    lparamSegmentInfoHeaderCode.Value = sSegmentInfoHeaderCode
                    sReturnValue = "Update"
                End If

                lparamGroupCode.Value = gCompanyCode
                lparamCode.Value = txtCode.Text
                lparam1.Value = txtDescription.Text
                lparamLoginId.Value = gLoginId

                ' The audit entry is written before the data change and carries the new code. If
                ' it fails, the function returns before the stored procedure is called.
                If clsExtended.gf_AuditTrialInsert(sFormName, _
                       "", "", "", lparamCode.Value, "", "", "", "", "", _
                       "", "", "", sChanges, sReturnValue, False, "") = False Then
                    Return False
                End If

                ' The key, group, code, description and login ID parameters go to the insert or
                ' update procedure chosen above.
                clsConnection.gf_ExecuteStoredProcedure( _
                Data.CommandType.StoredProcedure, lstrSPName, _
                lparamSegmentInfoHeaderCode, _
                lparamGroupCode, _
                lparamCode, _
                lparam1, _
                lparamLoginId)

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
                gf_SaveRecord = False
            End Try
        End Function

        ''' <summary>
        ''' Returns the code and description of one header of the current company, or Nothing if the
        ''' query throws. A blank key becomes 0 through lf_KeyText.
        ''' </summary>
        Public Overloads Function gf_RetrieveRecord(ByRef sFinMainCategoryCode As String) As DataSet
            Dim ldsResult As DataSet
            Dim lstrSQLStatement As String

            Try

                lstrSQLStatement = "SELECT HeaderCode, Description FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoHeaderCode = '" & lf_KeyText(sFinMainCategoryCode) & "'"
                ldsResult = clsConnection.gf_ExecuteDataset(lstrSQLStatement)

                Return ldsResult

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
                gf_RetrieveRecord = Nothing
            End Try
        End Function

        ''' <summary>
        ''' Duplicate check: returns True when no row in the company has the same value, and False
        ''' when one does or when an error occurs. An sType of exactly "code" compares HeaderCode;
        ''' any other value compares Description.
        ''' </summary>
        Public Overloads Function gf_RetrieveRecord(ByRef sSegmentInfoHeaderCode As String, ByRef sType As String, ByRef sText As String) As Boolean
            Dim ldsResult As DataSet
            Dim lstrSQLStatement As String

            Try

                Gf_RetrieveRecord = True

                ' With no key, every row of the company is searched. With a key, the row being
                ' edited is excluded, so saving it unchanged does not report itself as a
                ' duplicate.
                If sSegmentInfoHeaderCode = "" Then
                    If sType = "code" Then
                        ' Single quotes in the entered text are doubled, so O'Neil becomes
                        ' 'O''Neil' in the SQL literal.
                        lstrSQLStatement = "SELECT * FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND HeaderCode = '" & Replace(sText, "'", "''") & "'"
                    Else
                        lstrSQLStatement = "SELECT * FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Description = '" & Replace(sText, "'", "''") & "'"
                    End If

                Else

                    If sType = "code" Then
                        lstrSQLStatement = "SELECT * FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoHeaderCode <> '" & lf_KeyText(sSegmentInfoHeaderCode) & "' AND HeaderCode = '" & Replace(sText, "'", "''") & "'"
                    Else
                        lstrSQLStatement = "SELECT * FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoHeaderCode <> '" & lf_KeyText(sSegmentInfoHeaderCode) & "' AND Description = '" & Replace(sText, "'", "''") & "'"

                    End If
                End If

                ldsResult = clsConnection.gf_ExecuteDataset(lstrSQLStatement)

                ' Any returned row means the value is taken.
                With ldsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                Gf_RetrieveRecord = False
                            End If
                        End With
                    End If
                End With

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
                gf_RetrieveRecord = False
            End Try
        End Function

        ''' <summary>
        ''' Usage check: adds up how many rows in two other tables reference the header and returns
        ''' True only when the total is zero. For example, 2 description rows and 0 capital
        ''' expenditure rows give 2, so the result is False. These counts are not filtered by group
        ''' code.
        ''' </summary>
        Public Overloads Function gf_RetrieveRecord(ByRef sSegmentInfoHeaderCode As String, ByRef sType As String) As Boolean
            Dim lintCount As Integer
            Dim ldsResult As DataSet
            Dim lstrSQLStatement As String
            Dim lstrfilter As String
            Try

                Gf_RetrieveRecord = True
                lintCount = 0
                ldsResult = New DataSet

                lstrSQLStatement = "SELECT COUNT(*) FROM M_SegmentInfo_TranDesc WITH (NOLOCK) WHERE Fin_SegmentInfoHeaderCode = '" & lf_KeyText(sSegmentInfoHeaderCode) & "'"

                ldsResult = clsConnection.gf_ExecuteDataset(lstrSQLStatement)

                With ldsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    ' COUNT(*) always returns one row; only a positive count is
                                    ' added.
                                    If CInt(.Item(0)) > 0 Then
                                        lintCount = lintCount + CInt(.Item(0))
                                    End If
                                End With
                            End If
                        End With
                    End If
                End With

                ' The first result set is disposed before the variable is reassigned to the second
                ' query's result.
                lstrSQLStatement = "SELECT COUNT(*) FROM Trx_Custom_Report_Detail_CapitalExpenditure WITH (NOLOCK) WHERE Fin_SegmentInfoHeaderCode = '" & lf_KeyText(sSegmentInfoHeaderCode) & "'"
                ldsResult.Dispose()
                ldsResult = clsConnection.gf_ExecuteDataset(lstrSQLStatement)

                With ldsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    If CInt(.Item(0)) > 0 Then
                                        lintCount = lintCount + CInt(.Item(0))
                                    End If
                                End With
                            End If
                        End With
                    End If
                End With

                ' Any query failure also yields False, so an error blocks the delete as well.
                If lintCount > 0 Then
                    Gf_RetrieveRecord = False
                End If

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, True)
                gf_RetrieveRecord = False
            End Try
        End Function

        ''' <summary>
        ''' Returns the stored HeaderCode for a key, or an empty string when no row matches or an
        ''' exception occurs. Errors are swallowed here and are not passed to the error handler.
        ''' </summary>
        Private Function gf_RetrieveCode(ByRef sFinCode As String) As String
            Dim ldsResult As DataSet
            Dim lstrSQLStatement As String

            Try


                gf_RetrieveCode = ""
                ldsResult = New DataSet

                lstrSQLStatement = "SELECT HeaderCode FROM M_SegmentInfo_Header WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_SegmentInfoHeaderCode = '" & lf_KeyText(sFinCode) & "'"
                ldsResult = clsConnection.gf_ExecuteDataset(lstrSQLStatement)

                With ldsResult
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                gf_RetrieveCode = CStr(.Rows(0).Item("HeaderCode"))
                            End If
                        End With
                    End If
                End With

            Catch ex As Exception
                gf_RetrieveCode = ""
            End Try
        End Function

        ''' <summary>
        ''' Turns a key string into integer text for embedding in SQL. Null, empty or all-space
        ''' input gives "0". Otherwise the trimmed text is parsed with an optional sign, so " 42 "
        ''' gives "42" and "+7" gives "7". Non-numeric or out-of-range text throws FormatException
        ''' or OverflowException, which the caller's Try block catches.
        ''' </summary>
        Private Function lf_KeyText(ByVal sValue As String) As String
            If String.IsNullOrWhiteSpace(sValue) Then
                Return "0"
            End If
            Return Integer.Parse(sValue.Trim(), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
        End Function
        ''' <summary>
        ''' Deletes one header by key. An empty key returns True without doing anything. The audit
        ''' entry and the stored procedure use the same key.
        ''' </summary>
        Public Overloads Function gf_DeleteRecord(ByRef sSegmentInfoHeaderCode As String, ByRef sFormName As String) As Boolean
            Dim lstrSPName As String
            Dim lparam1 As System.Data.SqlClient.SqlParameter
            Dim lstrBankCode As String

            Try


                gf_DeleteRecord = True
                lstrBankCode = ""

                If sSegmentInfoHeaderCode = "" Then
                    Exit Function
                End If

                lstrSPName = "Finproc_M_SegmentInfo_HeaderDelete"

                lparam1 = New System.Data.SqlClient.SqlParameter("@Fin_SegmentInfoHeaderCode", SqlDbType.Int)
                lparam1.Value = sSegmentInfoHeaderCode

                ' The code is read before the delete because the row, and therefore its code, is
                ' gone afterwards. It becomes the code recorded in the audit entry.
                lstrBankCode = gf_RetrieveCode(sSegmentInfoHeaderCode)


                ' If the "Delete" audit entry cannot be written, the function returns False and no
                ' delete is performed.
                If clsExtended.gf_AuditTrialInsert(sFormName, _
                    "", "", "", lstrBankCode, "", "", "", "", "", _
                    "", "", "", "", "Delete", False, "") = False Then

                    Return False
                End If


                clsConnection.gf_ExecuteStoredProcedure( _
                           CommandType.StoredProcedure, lstrSPName, _
                           lparam1)

            Catch ex As Exception
                gf_DeleteRecord = False
                gclsError.gf_ErrorHandler(ex, True)
            End Try
        End Function

        ''' <summary>
        ''' Checks the save or delete permission of the current user group for the form caption
        ''' "SegmentSetup". The result of the clsData check becomes the return value, and an
        ''' exception gives False.
        ''' </summary>
        Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

            Dim strFormCaption, strUsergroupId As String

            Try
                gf_ValidateUserSecurities = True

                ' The group ID is passed as text ByRef and converted back into UserGroupId
                ' afterwards, so any change made by the callee is kept. CInt throws if the
                ' returned text is not numeric, and the Catch turns that into False.
                If blnIsSave = True Then
                    strFormCaption = "SegmentSetup"
                    strUsergroupId = CStr(UserGroupId)
                    gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(strFormCaption, strUsergroupId)
                    UserGroupId = CInt(strUsergroupId)
                Else
                    ' Both branches pass the same values in the same order: the caption
                    ' "SegmentSetup" first and the group ID text second.
                    strUsergroupId = "SegmentSetup"
                    strFormCaption = CStr(UserGroupId)
                    gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(strUsergroupId, strFormCaption)
                    UserGroupId = CInt(strFormCaption)

                End If

            Catch ex As Exception
                gclsError.gf_ErrorHandler(ex, False)
                gf_ValidateUserSecurities = False
            End Try

        End Function


    End Class

End Namespace
