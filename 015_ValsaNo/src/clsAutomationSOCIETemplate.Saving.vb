' Saves SOCIE templates with their OCI, SOCIE transaction, prior-year adjustment and transfer rows
' in one database transaction. It also checks a COA code and description for transfers, and checks
' whether the user may run the template batch process. gf_SaveRecord walks the main template
' table. For each row it writes an audit entry and runs the header insert or update procedure. It
' then hands the template code and the row's subcategory code to four child savers in a fixed
' order. Each child saver picks the rows of its own table that match that subcategory and runs one
' insert procedure per row. Any failure rolls back everything written since the transaction began,
' and the commit happens only after every main row is done.
Imports FMergeBusiness
Partial Public Class clsAutomationSOCIETemplate
    Inherits clsData

#Region "Declaration"

#End Region

#Region "Methods&Functions"
    ''' <summary>
    ''' Runs up to three ListCOA queries, each narrower than the last and each limited to
    ''' clsData.GroupId. The first asks whether the code exists, the second whether it also has a
    ''' level-one code from 50 up to but not including 60, and the third whether it also matches the
    ''' description. The result is True only when the third query returns a row. The first two
    ''' failures set iErrorType 1 and the description mismatch sets 2. If a query returns no table,
    ''' that check is passed over and the next one runs.
    ''' </summary>
    Private Function gf_ValidatedTransfer(ByRef sCode As String, ByRef sDesc As String, ByRef sReturnMsg As String, ByRef iErrorType As Integer) As Boolean

        'error type : 1 is stop with error message
        '             2 is stop with warning message

        Try
            ' Defaults the result to False, so every path that does not reach a description match
            ' returns False.
            gf_ValidatedTransfer = False
            Dim lsSQL As String = ""
            Dim lsSQL1 As String = ""
            Dim llstrExecuteString As New DataSet
            Dim lsCode As String = sCode
            Dim lsDesc As String = sDesc
            ' Doubles each single quote so the value stays inside its quoted SQL literal, for
            ' example O'Neil becomes O''Neil. Both the code and the description are treated this
            ' way.
            lsCode = lsCode.Replace("'", "''")
            lsDesc = lsDesc.Replace("'", "''")

            ' Base clause that each of the three checks extends. NOLOCK lets the reads go ahead
            ' without waiting on locks held by other sessions.
            lsSQL1 = "SELECT * FROM ListCOA WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & clsData.GroupId & "'"

            ' Level 4 Code Checking
            lsSQL = lsSQL1 & " AND COA_Code = '" & lsCode & "'"
            ' A result with no tables skips this check entirely, so control moves on to the range
            ' query.
            llstrExecuteString = clsConnection.gf_ExecuteDataset(lsSQL)
            With llstrExecuteString
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "COA Level Four Code is incorrect"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With

            'Check where Level 1 within from 50 to 59
            lsSQL = lsSQL1 & " AND COA_Code = '" & lsCode & "' AND COA_LevelOne_Code >= 50 AND COA_LevelOne_Code < 60"
            ' Frees the previous result set before the variable is pointed at the next query's
            ' result.
            llstrExecuteString.Dispose()
            llstrExecuteString = clsConnection.gf_ExecuteDataset(lsSQL)
            With llstrExecuteString
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count = 0 Then
                            sReturnMsg = "This COA Level Four Code is not allowed"
                            iErrorType = 1
                            Return False
                        End If
                    End With
                End If
            End With

            ' Repeats the code and level-one range conditions and adds the Level4 column compared
            ' with the description. A code that passed both earlier checks but carries a different
            ' description therefore lands in the warning branch.
            lsSQL = lsSQL1 & " AND COA_Code = '" & lsCode & "' AND Level4 = '" & lsDesc & "'" & _
                             " AND COA_LevelOne_Code >= 50 AND COA_LevelOne_Code < 60"
            'Check where Level 4 Code and Desc need to match
            llstrExecuteString.Dispose()
            llstrExecuteString = clsConnection.gf_ExecuteDataset(lsSQL)

            With llstrExecuteString
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first matching row is read, even if several rows match.
                        If .Rows.Count > 0 Then
                            gf_ValidatedTransfer = True
                            ' On success sReturnMsg carries the row's Fin_COA_Code instead of a
                            ' message, so a caller must read it as a code when the result is True.
                            sReturnMsg = .Rows(0).Item("Fin_COA_Code")
                        Else
                            'Code and Desc not match
                            sReturnMsg = "COA Level Four Code and Description do not match"
                            iErrorType = 2
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' The exception text replaces any message. iErrorType keeps whatever value the caller
            ' passed in.
            sReturnMsg = ex.Message
            gf_ValidatedTransfer = False
        End Try

    End Function
    ''' <summary>
    ''' Saves every row of dtblSOCIETemplateMain and its child rows inside one transaction. A row
    ''' with an empty Fin_SOCIE_Template_Code is inserted. A row that already has a code has its
    ''' existing template data deleted and is then updated, and its children are re-inserted. The
    ''' sub group and entity codes come from the two lookups and are shared by all rows.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef dtblSOCIETemplateMain As DataTable, ByRef dtblOCI As DataTable, ByRef dtblSOCIE As DataTable, ByRef dtblPYAdj As DataTable, _
                                  ByRef dtblTransfer As DataTable, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef sErrorMsg As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim sAction As String = ""
            Dim lsOldData As String = ""
            Dim lsOldCode As String = ""
            ' "0" is sent as the sub group and entity code whenever the matching lookup is blank.
            Dim lsGroupCode As String = "0"
            Dim lsEntityCode As String = "0"
            Dim lsSQL As String

            If cboGroup.Text.Trim <> "" Then
                ' Reads the Fin_Entity_Main_Code value from the group lookup's current selection.
                lsGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
            End If
            If cboEntity.Text.Trim <> "" Then
                lsEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            ' These parameter objects are built once and reused for every main row, and only their
            ' Value changes per row. The return parameter is the exception, because it is rebuilt
            ' inside the loop.
            Dim sqlParam_SOCIETemplate_Code As New SqlClient.SqlParameter("@SOCIE_Template_Code", SqlDbType.NVarChar, 20)
            Dim sqlParam_GroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sqlParam_SubGroupCode As New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim sqlParam_EntityCode As New SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar)
            Dim sqlParam_SOCIESubCategory As New SqlClient.SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.NVarChar)
            Dim sqlParam_Description As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim sqlParam_LoginID As New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            Dim sqlParam_SOCIECodeReturn As New SqlClient.SqlParameter("@Fin_SOCIE_CodeReturn", SqlDbType.Int)

            ' From here on, each failure path calls gf_RollbackTrans before leaving, and the only
            ' commit is after the loop.
            clsConnection.gf_BeginTrans()

            With dtblSOCIETemplateMain
                If .Rows.Count > 0 Then
                    For iRowCount As Integer = 0 To .Rows.Count - 1
                        Dim strFinTemplateCode As String = .Rows(iRowCount).Item("Fin_SOCIE_Template_Code")
                        lsOldData = ""

                        ' An empty template code marks a row that has never been saved, so it goes
                        ' through the insert procedure.
                        If strFinTemplateCode = "" Then
                            lsSQL = "Finproc_Trx_SOCIE_Template_MainInsert"
                            ' A new output parameter is made for each inserted row. The insert
                            ' procedure writes the new template code into it, and the child savers
                            ' read that Value.
                            sqlParam_SOCIECodeReturn = New SqlClient.SqlParameter("@Fin_SOCIE_CodeReturn", SqlDbType.Int)
                            sqlParam_SOCIECodeReturn.Value = 0
                            sqlParam_SOCIECodeReturn.Direction = ParameterDirection.Output

                            sqlParam_SOCIECodeReturn.Value = 0
                            sAction = "Insert"
                        Else
                            ' Gets the stored code so a change can be recorded in the audit trail.
                            ' For example, stored "A1" and row "A2" give: Code has been change
                            ' from "A1" to "A2".
                            lsOldCode = pclsTrxSOCIEEntryTemplate.gf_RetrieveRecord(strFinTemplateCode)
                            If lsOldCode <> .Rows(iRowCount).Item("Code") Then
                                lsOldData = "Code has been change from """ & lsOldCode & """" & _
                                            " to " & """" & .Rows(iRowCount).Item("Code") & Chr(34)
                            End If
                            lsSQL = "Finproc_Trx_SOCIE_Template_MainUpdate"
                            ' For updates the same variable carries the existing template code as
                            ' an input parameter. The update procedure and the child savers
                            ' therefore receive the existing code instead of a generated one.
                            sqlParam_SOCIECodeReturn = New SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
                            sqlParam_SOCIECodeReturn.Value = strFinTemplateCode
                            'Delete Existing SOCIE Template
                            If pclsTrxSOCIEEntryTemplate.gf_DeleteRecord(strFinTemplateCode, False, "Trx_SOCIEEntry_Template") = False Then
                                ' On this path sErrorMsg is not set, so the caller gets False
                                ' together with whatever message the variable already held.
                                clsConnection.gf_RollbackTrans()
                                gf_SaveRecord = False
                                Exit Function
                            End If
                            sAction = "Update"
                        End If

                        ' Code goes to @SOCIE_Template_Code, the session group to @GroupCode, and
                        ' the group lookup value to @SubGroupCode. The subcategory set here also
                        ' decides which child rows are saved for this main row.
                        sqlParam_SOCIETemplate_Code.Value = .Rows(iRowCount).Item("Code")
                        sqlParam_GroupCode.Value = clsData.GroupId
                        sqlParam_SubGroupCode.Value = lsGroupCode
                        sqlParam_EntityCode.Value = lsEntityCode
                        sqlParam_SOCIESubCategory.Value = .Rows(iRowCount).Item("Fin_SOCIE_SubCategoryCode")
                        sqlParam_Description.Value = .Rows(iRowCount).Item("Description")
                        sqlParam_LoginID.Value = clsData.LoginId

                        ' The audit entry is written before the header procedure runs and inside
                        ' the same transaction, so a later failure rolls it back as well.
                        ' lsOldData is empty for inserts and for updates where the code did not
                        ' change.
                        If clsExtended.gf_AuditTrialInsert("Trx_SOCIEEntry_Template", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           sqlParam_SOCIETemplate_Code.Value, _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           "", _
                                                           lsOldData, _
                                                           sAction, _
                                                           True, _
                                                           "") = False Then
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        ' Runs the insert or update procedure chosen above. This call must come
                        ' before the child savers because, for inserts, they depend on the
                        ' template code it writes back into the return parameter.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lsSQL, _
                                                                sqlParam_SOCIETemplate_Code, sqlParam_GroupCode, _
                                                                sqlParam_SubGroupCode, sqlParam_EntityCode, _
                                                                sqlParam_SOCIESubCategory, sqlParam_Description, _
                                                                sqlParam_LoginID, sqlParam_SOCIECodeReturn)

                        'Insert SOCIE Template OCI

                        If pf_SaveOCITranx(sqlParam_SOCIECodeReturn.Value, dtblOCI, _
                                         sqlParam_SOCIESubCategory.Value, sErrorMsg) = False Then
                            ' A child failure discards everything since gf_BeginTrans, including
                            ' main rows saved in earlier loop passes. sErrorMsg then holds that
                            ' child's exception message.
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        'Insert SOCIE Template SOCIE 
                        If pf_SaveSOCIETranx(sqlParam_SOCIECodeReturn.Value, dtblSOCIE, _
                                         sqlParam_SOCIESubCategory.Value, sErrorMsg) = False Then
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        'Insert SOCIE Template PYAdj 
                        If pf_SavePYAdj(sqlParam_SOCIECodeReturn.Value, dtblPYAdj, _
                                         sqlParam_SOCIESubCategory.Value, sErrorMsg) = False Then
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        'Insert Transfer 

                        If pf_SaveTransfer(sqlParam_SOCIECodeReturn.Value, dtblTransfer, _
                                         sqlParam_SOCIESubCategory.Value, sErrorMsg) = False Then
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                    Next

                End If
            End With
            ' Reached only after every main row and its children succeed. An empty main table
            ' commits an empty transaction and returns True.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' Exceptions from the audit call, the header procedure or the delete end up here. The
            ' transaction is rolled back and the exception text is returned in sErrorMsg.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            sErrorMsg = ex.Message
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one OCI row per dtblOCI row whose Fin_SOCIE_SubCategoryCode equals the given
    ''' subcategory. Each insert carries the template code, Fin_OtherSubCategoryCode and Amount. The
    ''' result is True when nothing matches. On an exception it returns False with the message and
    ''' leaves the rollback to the caller.
    ''' </summary>
    Private Function pf_SaveOCITranx(ByRef sFinTemplateCode As String, ByRef dtblOCI As DataTable, _
                                     ByRef sFinSOCIESubCategoryCode As String, ByRef sErrorMsg As String) As Boolean
        Try
            pf_SaveOCITranx = True
            Dim lsSQL As String = "Finproc_Trx_SOCIE_Template_OCITranxInsert"
            Dim sqlParam_SOCIETemplate_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            Dim sqlParam_Tranx_Sub_Code As New SqlClient.SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            Dim sqlParam_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblOCI.Rows.Count > 0 Then
                ' DataTable.Select compares the column to the subcategory as a quoted string
                ' literal, so only rows for the current main row are chosen.
                Dim datarowOCI As DataRow() = dtblOCI.Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")
                If datarowOCI.Length > 0 Then
                    For iCount As Integer = 0 To datarowOCI.Length - 1
                        ' The same three parameter objects are reused for each selected row. The
                        ' template code is set again on every pass, but its value does not change.
                        sqlParam_SOCIETemplate_Code.Value = sFinTemplateCode
                        sqlParam_Tranx_Sub_Code.Value = datarowOCI(iCount).Item("Fin_OtherSubCategoryCode")
                        sqlParam_Amount.Value = clsExtended.IsDBNumberNull(datarowOCI(iCount).Item("Amount"))

                        'Execute Store Procedure
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lsSQL, sqlParam_SOCIETemplate_Code, _
                                                            sqlParam_Tranx_Sub_Code, sqlParam_Amount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SaveOCITranx = False
            sErrorMsg = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Follows the same pattern as pf_SaveOCITranx but reads dtblSOCIE and sends
    ''' Fin_SOCIE_Tranx_Sub_Code through its own insert procedure. The result is True when no row
    ''' matches, and False with the exception message otherwise.
    ''' </summary>
    Private Function pf_SaveSOCIETranx(ByRef sFinTemplateCode As String, ByRef dtblSOCIE As DataTable, _
                                     ByRef sFinSOCIESubCategoryCode As String, ByRef sErrorMsg As String) As Boolean
        Try
            pf_SaveSOCIETranx = True
            Dim lsSQL As String = "Finproc_Trx_SOCIE_Template_SOCIETranxInsert"
            Dim sqlParam_SOCIETemplate_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            Dim sqlParam_Tranx_Sub_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            Dim sqlParam_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblSOCIE.Rows.Count > 0 Then
                Dim datarowSOCIE As DataRow() = dtblSOCIE.Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")
                If datarowSOCIE.Length > 0 Then
                    For iCount As Integer = 0 To datarowSOCIE.Length - 1
                        sqlParam_SOCIETemplate_Code.Value = sFinTemplateCode
                        sqlParam_Tranx_Sub_Code.Value = datarowSOCIE(iCount).Item("Fin_SOCIE_Tranx_Sub_Code")
                        sqlParam_Amount.Value = clsExtended.IsDBNumberNull(datarowSOCIE(iCount).Item("Amount"))

                        'Execute Store Procedure
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lsSQL, sqlParam_SOCIETemplate_Code, _
                                                            sqlParam_Tranx_Sub_Code, sqlParam_Amount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SaveSOCIETranx = False
            sErrorMsg = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Inserts prior-year adjustment rows for the subcategory. Besides the amount it sends an
    ''' include-in-brought-forward flag and a brought-forward amount worked out from the row's
    ''' IncludeInBF text.
    ''' </summary>
    Private Function pf_SavePYAdj(ByRef sFinTemplateCode As String, ByRef dtblPYAdj As DataTable, _
                                     ByRef sFinSOCIESubCategoryCode As String, ByRef sErrorMsg As String) As Boolean
        Try
            pf_SavePYAdj = True
            Dim lsSQL As String = "Finproc_Trx_SOCIE_Template_PYAdjInsert"
            Dim sqlParam_SOCIETemplate_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            Dim sqlParam_Fin_SOCIE_Tranx_Sub_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            Dim sqlParam_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            Dim sqlParam_IncludeInBF As New SqlClient.SqlParameter("@IncludeInBF", SqlDbType.Bit)
            Dim sqlParam_BFAmount As New SqlClient.SqlParameter("@BFAmount", SqlDbType.Decimal)

            If dtblPYAdj.Rows.Count > 0 Then
                Dim datarowPYAdj As DataRow() = dtblPYAdj.Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")
                If datarowPYAdj.Length > 0 Then
                    For iCount As Integer = 0 To datarowPYAdj.Length - 1
                        sqlParam_SOCIETemplate_Code.Value = sFinTemplateCode
                        sqlParam_Fin_SOCIE_Tranx_Sub_Code.Value = datarowPYAdj(iCount).Item("Fin_SOCIE_Tranx_Sub_Code")
                        sqlParam_Amount.Value = clsExtended.IsDBNumberNull(datarowPYAdj(iCount).Item("Amount"))

                        'Excluded Amount = 0
                        If datarowPYAdj(iCount).Item("IncludeInBF") = "No" Then
                            ' Only the exact text "No" excludes a row, and it gets a
                            ' brought-forward amount of 0. Any other value, including "Yes" or an
                            ' empty string, goes to the include branch.
                            sqlParam_IncludeInBF.Value = False
                            sqlParam_BFAmount.Value = 0
                        Else
                            sqlParam_IncludeInBF.Value = True
                            ' The brought-forward amount is the negated adjustment, so an amount
                            ' of 150 gives -150 and an amount of -40 gives 40.
                            sqlParam_BFAmount.Value = sqlParam_Amount.Value * -1
                        End If

                        'Execute Store Procedure
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lsSQL, sqlParam_SOCIETemplate_Code, _
                                                            sqlParam_Fin_SOCIE_Tranx_Sub_Code, sqlParam_Amount, sqlParam_IncludeInBF, sqlParam_BFAmount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SavePYAdj = False
            sErrorMsg = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Inserts transfer rows for the subcategory. Each carries its sub code, debit and credit COA
    ''' codes and amount. The result is True when no row matches, and False with the exception
    ''' message when an insert throws.
    ''' </summary>
    Private Function pf_SaveTransfer(ByRef sFinTemplateCode As String, ByRef dtblTransfer As DataTable, _
                                     ByRef sFinSOCIESubCategoryCode As String, ByRef sErrorMsg As String) As Boolean
        Try
            pf_SaveTransfer = True
            Dim lsSQL As String = "Finproc_Trx_SOCIE_Template_TransferInsert"
            Dim sqlParam_SOCIETemplate_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            Dim sqlParam_Fin_SOCIE_Tranx_Sub_Code As New SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            Dim sqlParam_Fin_DR_COA_Code As New SqlClient.SqlParameter("@Fin_DR_COA_Code", SqlDbType.Int)
            Dim sqlParam_Fin_CR_COA_Code As New SqlClient.SqlParameter("@Fin_CR_COA_Code ", SqlDbType.Int)
            Dim sqlParam_Amount As New SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            If dtblTransfer.Rows.Count > 0 Then
                Dim datarowTransfer As DataRow() = dtblTransfer.Select("Fin_SOCIE_SubCategoryCode = '" & sFinSOCIESubCategoryCode & "'")
                If datarowTransfer.Length > 0 Then
                    For iCount As Integer = 0 To datarowTransfer.Length - 1
                        sqlParam_SOCIETemplate_Code.Value = sFinTemplateCode
                        sqlParam_Fin_SOCIE_Tranx_Sub_Code.Value = datarowTransfer(iCount).Item("Fin_SOCIE_Tranx_Sub_Code")
                        sqlParam_Fin_DR_COA_Code.Value = datarowTransfer(iCount).Item("Fin_DR_COA_Code")
                        sqlParam_Fin_CR_COA_Code.Value = datarowTransfer(iCount).Item("Fin_CR_COA_Code")
                        sqlParam_Amount.Value = clsExtended.IsDBNumberNull(datarowTransfer(iCount).Item("Amount"))

                        'Execute Store Procedure
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, lsSQL, sqlParam_SOCIETemplate_Code, _
                                                            sqlParam_Fin_SOCIE_Tranx_Sub_Code, sqlParam_Fin_DR_COA_Code, sqlParam_Fin_CR_COA_Code, sqlParam_Amount)
                    Next
                End If
            End If

        Catch ex As Exception
            pf_SaveTransfer = False
            sErrorMsg = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Reports whether the current user group may run the ImpExpSOCIETemplate process, using
    ''' clsData.gf_ValidateAllowProcessForm.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            ' This initial True is overwritten by the permission check on the next line, so it
            ' only stands if that call never returns.
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("ImpExpSOCIETemplate", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception during the check denies the process.
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
