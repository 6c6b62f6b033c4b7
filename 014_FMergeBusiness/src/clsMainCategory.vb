Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports System.Text

''' <summary>
''' Maintains the cash-flow main categories of the current company. The overloads below, which take
''' the form's controls, carry the load, validate, save and delete logic.
''' </summary>
Public Class clsMainCategory
    Inherits clsData

#Region "Attributes"
#End Region

#Region "Methods"

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''    <summary>
    ''        This method is to load the main category list into the datagridview.
    ''    </summary>
    ''    <paramref name="dgvSummary">
    ''        Reference datagridview
    ''    </paramref>
    ''    <remarks>    
    ''        Created History : 
    ''        Date - 29.11.2007
    ''        Particular - Created
    ''    </remarks>
    ''    <exception>
    ''        When there is sql exception or
    ''        system exception, the message is
    ''        captured for further development purpose.
    ''    </exception>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext) As Boolean
        Try
            Dim sSQL As String
            Dim dsMainCategory As DataSet

            sSQL = "SELECT Fin_MainCategoryCode,GroupCode,MainCategoryCode,Description " _
                    & "FROM M_CashFlow_MainCategory WITH (NOLOCK) " _
                    & "WHERE GroupCode ='" & gCompanyCode & "'"
            dsMainCategory = clsConnection.gf_ExecuteDataset(sSQL)
            ' The grid builds its columns from the bound table, so binding must come before the
            ' column settings below, and the names used there must match the SELECT list.
            dgvSummary.dgvData.DataSource = dsMainCategory.Tables(0)
            dgvSummary.dgvData.Refresh()

            ' The key and group columns stay in the bound table but are hidden from the user.
            dgvSummary.dgvData.Columns("Fin_MainCategoryCode").Visible = False
            dgvSummary.dgvData.Columns("GroupCode").Visible = False
            dgvSummary.dgvData.Columns("MainCategoryCode").HeaderText = "Main Category Code"
            dgvSummary.dgvData.Columns("Description").HeaderText = "Main Category"
            dgvSummary.dgvData.Columns("MainCategoryCode").Width = 50
            dgvSummary.dgvData.Columns("Description").Width = 400
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''    <summary>
    ''        This method is to validate the key in data.
    ''    </summary>
    ''    <paramref name="txtMainCategoryCode, txtDescription">
    ''        set the name of the text box.
    ''    </paramref>
    ''    <returns> 
    ''        Return Boolean
    ''        Return True when the data is valid.
    ''        Return False when the data is not valid.
    ''    </returns>
    ''    <remarks>    
    ''        Created History : 
    ''        Date - 29.11.2007
    ''        Particular - Created
    ''    </remarks>
    ''    <exception>
    ''        When there is sql exception or
    ''        system exception, the message is
    ''        captured for further development purpose.
    ''    </exception>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                          ByRef txtMainCategoryCode As FMerge_TextBox, _
                                          ByRef txtDescription As FMerge_TextBox, _
                                          ByRef sType As String, _
                                          Optional ByRef sFinMainCategoryCode As String = "") As Boolean
        Dim bValid As Boolean
        Try
            Dim STRtxt As String
            ErrorProvider.Clear()
            bValid = True
            ' Any value other than "Save" takes the delete path.
            If sType = "Save" Then
                If txtMainCategoryCode.Text.Trim = "" Then
                    ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("InvalidMainCatCode"))
                    bValid = False
                Else
                    ' The description is checked only when the code is filled in, so at most one
                    ' of the two empty-field errors shows at a time.
                    If txtDescription.Text.Trim = "" Then
                        ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                        bValid = False
                    End If
                End If
                ' The untrimmed text is checked here, so a code with only a leading or trailing
                ' space passes the empty check above but fails this one.
                STRtxt = txtMainCategoryCode.Text
                If STRtxt.Contains(" ") = True Then
                    ErrorProvider.SetError(txtMainCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                    bValid = False
                    ' Leaving here skips the assignment below, so the function returns its default
                    ' value, False.
                    Exit Function
                End If
            Else
                If Not DeleteChecking(sFinMainCategoryCode) Then
                    gclsError.gf_ErrorHandler("MainCategoryUsed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                    bValid = False
                End If
            End If


            gf_Validate = bValid
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = bValid
        End Try
    End Function

    ''    <summary>
    ''        This method is to retrieve data from table.
    ''    </summary>
    ''    <paramref name="sFinMainCategoryCode">
    ''        Current key in value of Main Category
    ''    </paramref>
    ''    <returns> 
    ''        Return Dataset
    ''    </returns>
    ''    <remarks>    
    ''        Created History : 
    ''        Date - 29.11.2007
    ''        Particular - Created
    ''    </remarks>
    ''    <exception>
    ''        When there is sql exception or
    ''        system exception, the message is
    ''        captured for further development purpose.
    ''    </exception>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinMainCategoryCode As String) As DataSet
        Try
            Dim sSQL As String
            Dim dsMainCategory As DataSet

            sSQL = "SELECT MainCategoryCode,Description " _
                   & "FROM M_CashFlow_MainCategory WITH (NOLOCK) " _
                   & "WHERE Fin_MainCategoryCode = '" & Replace(sFinMainCategoryCode, "'", "''") & "' AND GroupCode = '" & gCompanyCode & "'"

            dsMainCategory = clsConnection.gf_ExecuteDataset(sSQL)

            Return dsMainCategory

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Callers get Nothing on failure and must check for it before reading Tables.
            Return Nothing
        End Try

    End Function


    ''    <summary>
    ''        This method is to save the newly key in data or update data.
    ''    </summary>
    ''    <paramref name="txtMainCategoryCode, txtDescription">
    ''        Set the name of the text box.
    ''    </paramref>
    ''    <returns> 
    ''        Return Boolean
    ''        Return False when the audit trail fail to insert.
    ''    </returns>
    ''    <remarks>    
    ''        Created History : 
    ''        Date - 29.11.2007
    ''        Particular - Created
    ''    </remarks>
    ''    <exception>
    ''        When there is sql exception or
    ''        system exception, the message is
    ''        captured for further development purpose.
    ''    </exception>
    Public Overloads Function gf_SaveRecord(ByRef sFinMainCategoryCode As String, _
                                            ByRef txtMainCategoryCode As FMerge_TextBox, _
                                            ByRef txtDescription As FMerge_TextBox, _
                                            ByRef sFormName As String) As Boolean
        Try
            Dim sSQL, sMode, sAuditTrial, sOldCode As String
            Dim myCompanycodeParam As SqlParameter
            Dim myCashBookCodeParam As SqlParameter
            Dim myMainCategoryCodeParam As SqlParameter
            Dim myDescriptionParam As SqlParameter
            Dim myLoginIDParam As SqlParameter
            Dim myReturnCodeParam As SqlParameter

            sMode = ""
            sAuditTrial = ""
            sOldCode = ""
            myCashBookCodeParam = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.Int)
            myCompanycodeParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            myMainCategoryCodeParam = New SqlParameter("@MainCategoryCode", SqlDbType.NVarChar, 20)
            myDescriptionParam = New SqlParameter("@Description", SqlDbType.NVarChar)
            myLoginIDParam = New SqlParameter("@LoginId", SqlDbType.Int)
            myReturnCodeParam = New SqlParameter("@Fin_MainCategoryCodeReturn", SqlDbType.Int)

            ' An empty key means a new record: the insert procedure is called with key 0 and an
            ' output parameter for the new key.
            If sFinMainCategoryCode = "" Then
                sSQL = "Finproc_M_CashFlow_MainCategoryInsert"
                myReturnCodeParam.Direction = ParameterDirection.Output
                myReturnCodeParam.Value = ""
                myCashBookCodeParam.Value = 0
                sMode = "Insert"
            Else
                ' To get the back the original code if it has been changed
                sOldCode = gf_RetrieveExistingCode(sFinMainCategoryCode)
                ' An empty old code, from a missing row or a failed lookup, still differs from the
                ' typed code and is logged as a change. Example: old "OPS", typed "OPR" gives:
                ' Code has been change from "OPS" to "OPR".
                If sOldCode <> txtMainCategoryCode.Text Then
                    sAuditTrial = "Code has been change from " & """" & sOldCode & """" & " to " & """" & txtMainCategoryCode.Text & """"
                End If
                sSQL = "Finproc_M_CashFlow_MainCategoryUpdate"
                myCashBookCodeParam.Value = sFinMainCategoryCode
                sMode = "Update"
            End If

            myCompanycodeParam.Value = gCompanyCode
            myMainCategoryCodeParam.Value = txtMainCategoryCode.Text
            myDescriptionParam.Value = txtDescription.Text
            myLoginIDParam.Value = gLoginId

            ' The audit entry is written before the stored procedure runs. If the audit insert
            ' fails, nothing is saved and False is returned; if the procedure fails afterwards,
            ' the audit entry has already been written.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", myMainCategoryCodeParam.Value, _
                                                  "", "", "", "", "", _
                                                  "", "", "", sAuditTrial, sMode, _
                                                  False, "") = False Then
                Return False
            End If

            ' The output parameter is passed only for an insert; for an update that array slot
            ' holds Nothing.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                sSQL, _
                New SqlParameter() {myCashBookCodeParam, myCompanycodeParam, myMainCategoryCodeParam, _
                   myDescriptionParam, myLoginIDParam, IIf(sFinMainCategoryCode = "", myReturnCodeParam, Nothing)})
            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored code for the key, or "" when no row matches or the query fails; errors
    ''' here are not reported to the user.
    ''' </summary>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            gf_RetrieveExistingCode = ""
            Dim myDS As New DataSet
            Dim sSQL As String
            sSQL = "SELECT MainCategoryCode " _
                   & "FROM M_CashFlow_MainCategory WITH (NOLOCK) " _
                   & "WHERE GroupCode = '" & GroupId & "' " _
                   & "AND Fin_MainCategoryCode = '" & Replace(sFinCode, "'", "''") & "'"
            myDS = clsConnection.gf_ExecuteDataset(sSQL)

            With myDS
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = CStr(.Rows(0)("MainCategoryCode"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveExistingCode = ""
        End Try
    End Function

    ''    <summary>
    ''        This method is to delete selected records from table.
    ''    </summary>
    ''    <paramref name="sFinMainCategoryCode">
    ''        Current in value of Main Category code
    ''    </paramref>
    ''    <returns> 
    ''        Return Boolean
    ''        Return True when successfully deleted.
    ''        Return False when query fail to execute.
    ''    </returns>
    ''    <remarks>    
    ''        Created History : 
    ''        Date - 29.11.2007
    ''        Particular - Created
    ''    </remarks>
    ''    <exception>
    ''        When there is sql exception or
    ''        system exception, the message is
    ''        captured for further development purpose.
    ''    </exception>
    Public Overloads Function gf_DeleteRecord(ByRef sFinMainCategoryCode As String, ByRef sFormName As String) As Boolean
        Try
            Dim sSQL, sOldCode As String
            Dim myCashBookCodeParam As SqlParameter
            sOldCode = ""
            gf_DeleteRecord = True
            ' An empty key means nothing is selected; the function returns True without deleting
            ' or writing an audit entry.
            If sFinMainCategoryCode = "" Then
                Exit Function
            End If

            myCashBookCodeParam = New SqlParameter("@Fin_MainCategoryCode", SqlDbType.Int)

            sSQL = "Finproc_M_CashFlow_MainCategoryDelete"
            myCashBookCodeParam.Value = sFinMainCategoryCode

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Code Begin here for audit trail
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            sOldCode = gf_RetrieveExistingCode(sFinMainCategoryCode)
            ' As in save, a failed audit insert stops the delete, but a delete that fails after
            ' this point still leaves its audit entry behind.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, _
                                                  "", "", "", "", "", _
                                                  "", "", "", "", "Delete", _
                                                  False, "") = False Then
                Return False
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                    sSQL, _
                                                    New SqlParameter() {myCashBookCodeParam})


        Catch ex As Exception
            ' Any error during the audit insert or the delete returns False.
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns False when at least one sub-category row refers to the key; three referring rows
    ''' give a count of 3 and False. The count is not filtered by group. There is no Try here, so a
    ''' query error reaches the caller; gf_Validate catches it.
    ''' </summary>
    Public Function DeleteChecking(ByRef sFinMainCategoryCode As String) As Boolean
        Dim dsSample As DataSet
        DeleteChecking = True
        dsSample = clsConnection.gf_ExecuteDataset("SELECT Count(*) as Rows FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE Fin_MainCategoryCode='" & Replace(sFinMainCategoryCode, "'", "''") & "'")
        ' Count(*) without GROUP BY always returns exactly one row, so Rows(0) exists even when
        ' nothing matches.
        If CInt(dsSample.Tables(0).Rows(0)("Rows")) > 0 Then
            DeleteChecking = False
        End If
    End Function

    ''    <summary>
    ''        This method is to check currenr user allow to save/delete
    ''    </summary>
    ''    <paramref name="blnIsSave">
    ''        True / False
    ''    </paramref>
    ''    <returns> 
    ''        Return False when query fail to execute.
    ''        Return True when successfully
    ''    </returns>
    ''    <remarks>    
    ''        Created History : 
    ''        Date - 19.10.2009
    ''        Particular - Created
    ''    </remarks>
    ''    <exception>
    ''        When there is sql exception or
    ''        system exception, the message is
    ''        captured for further development purpose.
    ''    </exception>
    ''    
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' True checks the save right and False the delete right, both against the
            ' CashFlowSetup form and the user's group.
            If blnIsSave = True Then
                Return gf_ValidateAllowSaveForm("CashFlowSetup", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("CashFlowSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' An exception denies the action by returning False.
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

End Class
