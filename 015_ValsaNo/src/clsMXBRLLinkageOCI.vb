' Maintains XBRL linkages of source "3" that map an XBRL item to a range of
' other-comprehensive-income sub-transactions, working on form controls passed in by reference.
' The general linkage fields, the exception grid and the XBRL set, nature and value-type lookups
' are handled by the clsMXBRLLinkageCOA helper kept in a field. This class adds the OCI
' transaction type, main category and From/To sub-category range. The form is set up with
' gf_IntializeForm, then the main-category lookup, then the two sub-category lookups, which are
' filtered by the chosen main category. gf_Validate runs its checks in a fixed order and stops at
' the first failure. gf_SaveRecord writes everything in one database transaction, and
' gf_RetrieveRecord loads one linkage back into the same controls.
Imports FMergeBusiness
Imports RalviRel
Imports FMergeControl

Public Class clsMXBRLLinkageOCI
    Inherits clsData
    ''' <summary>
    ''' Created in the constructor, so it exists before any gf_ method runs. Every shared
    ''' validation, save, delete, retrieve and lookup setup step below calls into this one instance.
    ''' </summary>
    Private pclsMXBRLLinkageCOA As clsMXBRLLinkageCOA

    Sub New()
        MyBase.New()
        pclsMXBRLLinkageCOA = New clsMXBRLLinkageCOA
    End Sub
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Fills the summary grid with this group's source-"3" linkages and configures every lookup on
    ''' the form, including the transaction type. The OCI main and sub-category lookups are not
    ''' configured here; the form sets them up separately.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboObreRixSource As DrateTix.FMerge_LookUp, _
                                     ByRef cboTransType As DrateTix.FMerge_LookUp, _
                                     ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                     ByRef cboNature As DrateTix.FMerge_LookUp, _
                                     ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboValueType As DrateTix.FMerge_LookUp) As Boolean

        Const C_SOURCE As String = "gf_InitializeForm"
        Dim dsTmp As DataSet
        Dim sSQL As String
        Try
            dsTmp = New DataSet

            ' The summary grid lists only this group's linkages with ObreRixSource '3'. The
            ' join to M_SystemParameter rows of type XBRLType supplies the source description.
            sSQL = "SELECT Fin_XBRL_LinkageCode, Code, A.Description, ObreRixSource, " & _
                                "B.Description AS ObreRix " & _
                                "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) " & _
                                "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON ObreRixSource = ParameterID " & _
                                "WHERE GroupCode = '" & clsData.GroupId & _
                                "' AND ObreRixSource = '3' AND ParameterType = 'XBRLType' " & _
                                "ORDER BY ObreRixSource, Code"

            ' The first table of the returned dataset is bound to the grid below.
            dsTmp = clsConnection.gf_ExecuteDataset(sSQL)

            With dgvSummary.dgvData
                ' Old columns are cleared before rebinding so a second load does not keep columns
                ' from an earlier binding. Auto-sizing is switched off because the Code width is
                ' set by hand.
                .Columns.Clear()
                .AutoSize = False

                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                ' Binding generates one column per query column, named after the query's aliases.
                ' The lines below address "Fin_XBRL_LinkageCode", "ObreRix" and the others by
                ' those names, so renaming an alias in the SQL breaks them.
                .DataSource = dsTmp.Tables(0)
                .Refresh()
                ' The key and raw source id stay in the bound table but are not displayed.
                .Columns("Fin_XBRL_LinkageCode").Visible = False
                .Columns("ObreRixSource").Visible = False
                .Columns("Code").HeaderText = "XBRL Linkage Code"
                ' The width follows the header length, for example "XBRL Linkage Code" has 17
                ' characters, giving 17 * 12 = 204 pixels.
                .Columns("Code").Width = Len(.Columns("Code").HeaderText) * 12
                .Columns("Description").HeaderText = "XBRL Linkage Description"
                .Columns("ObreRix").HeaderText = "ObreRix Source"
            End With

            ' The source lookup is limited to XBRLType parameter "3", and ReturnID preselects that
            ' row. The user therefore sees only the one source this form handles.
            With cboObreRixSource
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = '" & "XBRLType" & "' AND ParameterID = '" & "3" & "'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
                .ReturnID("3", "ParameterID")
            End With

            ' The exception grid and the XBRL set, nature and value-type lookups are configured by
            ' the shared helper, not here.
            pclsMXBRLLinkageCOA.gf_initializeEntities(dgvItem)
            pclsMXBRLLinkageCOA.gf_IntializeForm(cboXBRLSet, cboNature, cboValueType)


            ' Lists the XBRLOCIType parameters. The selected row's ParameterID is what pf_SaveOCI
            ' stores as the transaction type.
            With cboTransType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID, Description " & _
                                "FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = '" & "XBRLOCIType" & "'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

     ''' <summary>
     ''' Lists the current group's other categories, with OtherCategoryCode aliased to Code for
     ''' display and ordering. The selected row's Fin_OtherCategoryCode is what the sub-category
     ''' lookups filter on, so a main category should be chosen before gf_IntializeOCISubTranx is
     ''' called.
     ''' </summary>
     Public Function gf_IntializeOCIMainTranx(ByRef cboOCIMainTranx As DrateTix.FMerge_LookUp) As Boolean
        Const C_SOURCE As String = "gf_IntilializeOCISubTranx"
        Dim sSQL As String
        Try
            With cboOCIMainTranx
                .ConnectionString = clsConnection.strConnection
                sSQL = "SELECT Fin_OtherCategoryCode, OtherCategoryCode AS Code, Description FROM Trx_OtherCategory WITH (NOLOCK)"
                .SetQuerry = sSQL
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function



    ''' <summary>
    ''' Gives the From and To lookups the same filter, so both ends of the range come from the same
    ''' main category. The filter is built from the main category selected at call time, so this
    ''' must be called again after that selection changes.
    ''' </summary>
    Public Function gf_IntializeOCISubTranx(ByRef cboOCISubTranxFrom As DrateTix.FMerge_LookUp, _
                                            ByRef cboOCISubTranxTo As DrateTix.FMerge_LookUp, _
                                            ByRef cboOCIMainTranx As DrateTix.FMerge_LookUp) As Boolean
        Const C_SOURCE As String = "gf_IntilializeOCISubTranx"
        Try
            gf_IntializeOCISubTranxDetail(cboOCISubTranxFrom, cboOCIMainTranx)
            gf_IntializeOCISubTranxDetail(cboOCISubTranxTo, cboOCIMainTranx)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    Private Function gf_IntializeOCISubTranxDetail(ByRef cboOCISubTranx As DrateTix.FMerge_LookUp, _
                                                   ByRef cboOCIMainTranx As DrateTix.FMerge_LookUp) As Boolean
        Const C_SOURCE As String = "gf_IntilializeOCISubTranxDetail"
        Try
            With cboOCISubTranx
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode AS Code, Description FROM Trx_OtherSubCategory WITH (NOLOCK)"
                ' The main-category key is embedded as a SQL literal with single quotes doubled,
                ' so a value such as O'B becomes O''B and stays inside the quotes.
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "' AND" & _
                                "       Fin_OtherCategoryCode = '" & Replace(cboOCIMainTranx.Text("Fin_OtherCategoryCode"), "'", "''") & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks the form in a fixed order: general fields, source, transaction type, XBRL set, OCI
    ''' range, section/item, value type, exception grid. At the first failure the offending control
    ''' is marked, usually the relevant tab is selected, and False is returned. sOCITranxType "4" or
    ''' "5" drops the OCI range requirement but forbids exception rules on entity rows.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboObreRixSource As DrateTix.FMerge_LookUp, _
                                ByRef tabXBRL As TabControl, _
                                ByRef cboTranxType As DrateTix.FMerge_LookUp, _
                                ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                ByRef cboOCIMainTranx As DrateTix.FMerge_LookUp, _
                                ByRef cboOCISubTranxFrom As DrateTix.FMerge_LookUp, _
                                ByRef cboOCISubTranxTo As DrateTix.FMerge_LookUp, _
                                ByRef cboXBRLSection As DrateTix.FMerge_LookUp, _
                                ByRef cboXBRLItem As DrateTix.FMerge_LookUp, _
                                ByRef chkNotDefaultValueType As CheckBox, _
                                ByRef cboValueType As DrateTix.FMerge_LookUp, _
                                ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef lblEntityItem As Label, _
                                ByRef sOCITranxType As String _
                                ) As Boolean
        Const C_SOURCE As String = "gf_Validate"
        Dim iError As Integer
        Dim i As Integer

        Try
            ' Removes marks left by a previous validation run before any new ones are set.
            ErrorProvider.Clear()

            ' Starts as valid; each failed check below sets False and leaves at once.
            gf_Validate = True


            ' "3" is the ObreRixSource this form always works with, matching the summary
            ' query and the source lookup.
            If pclsMXBRLLinkageCOA.gf_Validate(ErrorProvider, txtCode, txtDesc, "3", sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If pclsMXBRLLinkageCOA.gf_ValidateObreRixSource(ErrorProvider, cboObreRixSource) = False Then
                gf_Validate = False
                Exit Function
            End If


            ' A transaction type must be chosen. Unlike the other failures, this one does not
            ' switch tabs.
            If cboTranxType.Text.Trim = "" Then
                ErrorProvider.SetError(cboTranxType, clsError.resourcesError.GetString("XBRLSOCIETranxType"))
                gf_Validate = False
                Exit Function
            End If
            If pclsMXBRLLinkageCOA.gf_ValidateXBRLSet(ErrorProvider, cboXBRLSet, tabXBRL, "TabLinkage") = False Then
                gf_Validate = False
                Exit Function
            End If

            ' For every type except "4" and "5", a main category and both range ends are required.
            ' For "4" and "5" they may stay empty, and pf_SaveOCI then stores 0 for each blank
            ' end.
            If sOCITranxType <> "4" And sOCITranxType <> "5" Then
                If cboOCIMainTranx.Text.Trim = "" Then
                    ErrorProvider.SetError(cboOCIMainTranx, clsError.resourcesError.GetString("InvalidOCIMainTranxDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' gf_ValidateOCISubTranx clears the whole ErrorProvider on entry. This drops no
                ' real error, because every earlier failure has already exited.
                If gf_ValidateOCISubTranx(ErrorProvider, cboOCISubTranxFrom, tabXBRL) = False Then
                    gf_Validate = False
                    Exit Function
                End If
                If gf_ValidateOCISubTranx(ErrorProvider, cboOCISubTranxTo, tabXBRL) = False Then
                    gf_Validate = False
                    Exit Function
                End If
                ' The range is checked on the displayed Code column, not the internal key, so From
                ' must not come after To in code order. This is the same order the sub-category
                ' lookup uses.
                If cboOCISubTranxFrom.Text("Code") > cboOCISubTranxTo.Text("Code") Then
                    ErrorProvider.SetError(cboOCISubTranxTo, clsError.resourcesError.GetString("ErrRange"))
                    tabXBRL.SelectTab("TabLinkage")
                    gf_Validate = False
                    Exit Function
                End If
            End If
            If pclsMXBRLLinkageCOA.gf_ValidateXBRLSectionItem(ErrorProvider, cboXBRLSection, cboXBRLItem, tabXBRL, "TabLinkage") = False Then
                gf_Validate = False
                Exit Function
            End If
            If pclsMXBRLLinkageCOA.gf_ValidateValueType(ErrorProvider, chkNotDefaultValueType, cboValueType, cboXBRLItem, tabXBRL, "TabLinkage") = False Then
                gf_Validate = False
                Exit Function
            End If

            If pclsMXBRLLinkageCOA.gf_ValidateDGVItem(ErrorProvider, tabXBRL, "TabExceptionItem", dgvItem, lblEntityItem) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' Second pass over the exception grid. Only rows with an Entity are examined, and
            ' their Section and XBRLItem error texts are reset first so stale marks disappear.
            ' iError counts each offending cell, so under type "4" a row with both a Section and
            ' an XBRLItem tag set adds 2.
            iError = 0
            With dgvItem
                Dim sMsg As String
                If .Rows.Count > 0 Then
                    For i = 0 To dgvItem.Rows.Count - 1
                        With .Rows(i)

                            ' Rows without an Entity keep whatever error text they already carry.
                            If IsDBStrNull(.Cells("Entity").Value) <> "" Then
                                .Cells("Section").ErrorText = ""
                                .Cells("XBRLItem").ErrorText = ""

                                If sOCITranxType = "4" Or sOCITranxType = "5" Then
                                    sMsg = "You are not allowed to define any exception rule when the transaction type is equal to " & cboTranxType.Text
                                    If IsDBStrNull(.Cells("Section").Tag) <> "" Then
                                        .Cells("Section").ErrorText = sMsg
                                        iError = iError + 1
                                    End If
                                    If IsDBStrNull(.Cells("XBRLItem").Tag) <> "" Then
                                        .Cells("XBRLItem").ErrorText = sMsg
                                        iError = iError + 1
                                    End If
                                End If
                               
                            End If
                        End With

                    Next
                End If
            End With

            ' The error is reported once, after the whole grid has been scanned, so every
            ' offending cell is marked rather than only the first.
            If iError <> 0 Then
                ErrorProvider.SetError(lblEntityItem, clsError.resourcesError.GetString("FixErr"))
                tabXBRL.SelectTab("TabExceptionItem")
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate

        Catch ex As Exception
            ' Any exception during validation makes it fail.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Requires the given sub-category lookup to have text. On failure it marks that lookup and
    ''' selects the linkage tab. It clears the whole ErrorProvider first, not just this control.
    ''' </summary>
    Private Function gf_ValidateOCISubTranx(ByRef ErrorProvider As ErrorProvider, ByRef objLookUp As DrateTix.FMerge_LookUp, ByRef tabXBRL As TabControl) As Boolean
        Const C_SOURCE = "gf_validateOCISubTranx"
        Try
            gf_ValidateOCISubTranx = True
            ErrorProvider.Clear()
            If objLookUp.Text.Trim = "" Then
                ErrorProvider.SetError(objLookUp, clsError.resourcesError.GetString("InvalidOCISubTranx"))
                tabXBRL.SelectTab("TabLinkage")
                gf_ValidateOCISubTranx = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateOCISubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Saves one linkage inside a single transaction, in this order: remove the existing record
    ''' when sFinCode is set (an edit), save the main record through the helper, insert the OCI row,
    ''' then the exception rows. Any failure or exception rolls back, so none of the steps persist
    ''' on their own. An empty sFinCode means a new record, and the delete is skipped.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                  ByRef cboObreRixSource As DrateTix.FMerge_LookUp, _
                                  ByRef cboTranxType As DrateTix.FMerge_LookUp, _
                                  ByRef cboOCISubTranxFrom As DrateTix.FMerge_LookUp, _
                                  ByRef cboOCISubTranxTo As DrateTix.FMerge_LookUp, _
                                  ByRef cboXBRLItem As DrateTix.FMerge_LookUp, _
                                  ByRef cboNature As DrateTix.FMerge_LookUp, _
                                  ByRef chkNotDefaultValueType As CheckBox, _
                                  ByRef cboValueType As DrateTix.FMerge_LookUp, _
                                  ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String _
                                  ) As Boolean
        Const C_SORCE As String = "gf_SaveRecord"
        Dim sLinkageCode As String
        Try
            sLinkageCode = ""
            clsConnection.gf_BeginTrans()

            'delete
            If sFinCode <> "" Then
                ' On a failed delete the transaction is rolled back and the function ends with its
                ' default result of False.
                If pclsMXBRLLinkageCOA.gf_DeleteRecord(sFinCode, "0", False, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ' sLinkageCode is empty before this call. It is passed to the helper here, and the OCI
            ' insert and exception rows below are written under whatever value it then holds.
            If pclsMXBRLLinkageCOA.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, _
                                                 cboXBRLItem, cboNature, chkNotDefaultValueType, _
                                                 cboValueType, sFormName, sLinkageCode) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If pf_SaveOCI(sLinkageCode, cboTranxType, cboOCISubTranxFrom, cboOCISubTranxTo) = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            If pclsMXBRLLinkageCOA.pf_SaveExceptionRow(sLinkageCode, dgvItem) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()
            Return True

        Catch ex As Exception
            ' Any exception undoes the whole transaction before it is reported.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Inserts the OCI row through a stored procedure with four Int parameters. It runs between
    ''' gf_BeginTrans and the commit in gf_SaveRecord, so a failure here is rolled back together
    ''' with the main record.
    ''' </summary>
    Private Function pf_SaveOCI(ByRef sFinCode As String, _
                                ByRef cboTranxType As DrateTix.FMerge_LookUp, _
                                ByRef cboOCISubTranxFrom As DrateTix.FMerge_LookUp, _
                                ByRef cboOCISubTranxTo As DrateTix.FMerge_LookUp _
                                ) As Boolean
        Const C_SOURCE As String = "pf_SaveOCI"
        Dim paramFromSubTX As SqlClient.SqlParameter
        Dim paramTOSubTX As SqlClient.SqlParameter
        Dim paramFinCode As SqlClient.SqlParameter
        Dim paramTranxType As SqlClient.SqlParameter
        Dim sProcedure As String


        Try
            ' Only an exception turns the result to False.
            pf_SaveOCI = True
            sProcedure = "Finproc_M_XBRL_Linkage_OCIInsert"
            paramFinCode = New SqlClient.SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            paramTranxType = New SqlClient.SqlParameter("@TransactionType", SqlDbType.Int)
            paramFromSubTX = New SqlClient.SqlParameter("@Fin_From_OtherSubCategoryCode", SqlDbType.Int)
            paramTOSubTX = New SqlClient.SqlParameter("@Fin_To_OtherSubCategoryCode", SqlDbType.Int)

            ' The linkage key arrives as a string and is assigned to an Int parameter, so it must
            ' hold an integer value.
            paramFinCode.Value = sFinCode
            paramTranxType.Value = cboTranxType.Text("ParameterID")
            ' A blank range end is stored as 0. gf_RetrieveRecord reads 0 back as "nothing
            ' selected" and clears the matching lookup.
            If cboOCISubTranxFrom.Text.Trim <> "" Then
                paramFromSubTX.Value = cboOCISubTranxFrom.Text("Fin_OtherSubCategoryCode")
            Else
                paramFromSubTX.Value = 0
            End If

            If cboOCISubTranxTo.Text.Trim <> "" Then
                paramTOSubTX.Value = cboOCISubTranxTo.Text("Fin_OtherSubCategoryCode")
            Else
                paramTOSubTX.Value = 0
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, _
                                                    paramFinCode, _
                                                    paramTranxType, _
                                                    paramFromSubTX, _
                                                    paramTOSubTX _
                                                     )

        Catch ex As Exception
            pf_SaveOCI = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one linkage by key and pushes its values into the form controls, then loads the
    ''' exception grid through the helper. The inner joins need matching item, section and OCI rows.
    ''' Without them no row comes back, the controls keep their previous values, and the function
    ''' still returns True.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDesc As DrateTix.FMerge_TextBox, _
                                      ByRef cboObreRixSource As DrateTix.FMerge_LookUp, _
                                      ByRef cboTranxType As DrateTix.FMerge_LookUp, _
                                      ByRef cboXBRLSet As DrateTix.FMerge_LookUp, _
                                      ByRef cboOCIMainTranx As DrateTix.FMerge_LookUp, _
                                      ByRef cboOCISubTranxFrom As DrateTix.FMerge_LookUp, _
                                      ByRef cboOCISubTranxTo As DrateTix.FMerge_LookUp, _
                                      ByRef cboXBRLSection As DrateTix.FMerge_LookUp, _
                                      ByRef cboXBRLItem As DrateTix.FMerge_LookUp, _
                                      ByRef txtElementID As DrateTix.FMerge_TextBox, _
                                      ByRef txtElementText As DrateTix.FMerge_TextBox, _
                                      ByRef cboNature As DrateTix.FMerge_LookUp, _
                                      ByRef chkNotDefaultValueType As CheckBox, _
                                      ByRef cboValueType As DrateTix.FMerge_LookUp, _
                                      ByRef dgvItem As DrateTix.FMerge_DataGridViewEntry _
                                      ) As Boolean

        Const C_SOURCE As String = "gf_retrieveRecord"
        Dim dsTmp As DataSet
        Dim sSQL As String
        Dim sTranxSubCodeFrom As String
        Dim sTranxSubCodeTo As String
        Dim sTranxMainCode As String
        Try

            dsTmp = New DataSet


            ' The derived table E maps the saved From sub-category to its main category within the
            ' current group. The main category is therefore taken from the From end only. ISNULL
            ' turns a missing match, such as a From stored as 0, into 0.
            sSQL = "SELECT A.Code, A.Description, ObreRixSource, D.TransactionType, " & _
                   "C.Fin_XBRL_Set_Code, ISNULL(E.FinMainCode,0) AS FinMainCode,        " & _
                   "Fin_From_OtherSubCategoryCode, Fin_To_OtherSubCategoryCode, C.Fin_XBRL_Section_Code, A.Fin_XBRL_Item_Code,        " & _
                   "B.ElementLabel, B.ElementID, Nature, A.ValueType " & _
                   "FROM M_XBRL_Linkage_Main A WITH (NOLOCK) " & _
                   "INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code      " & _
                   "INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code      " & _
                   "INNER JOIN M_XBRL_Linkage_OCI D WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = D.Fin_XBRL_LinkageCode      " & _
                   "LEFT JOIN      " & _
                   "(SELECT Fin_OtherSubCategoryCode AS FinSubCode, Fin_OtherCategoryCode AS FinMainCode       " & _
                   "FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "') E ON      D.Fin_From_OtherSubCategoryCode = E.FinSubCode " & _
                   "WHERE A.Fin_XBRL_LinkageCode = '" & Replace(sFinCode, "'", "''") & "'"


            dsTmp = clsConnection.gf_NewExecuteDataset(sSQL)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' With no row found, nothing is assigned. The exception rows are still
                        ' loaded below.
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtCode.Text = Trim(IsDBStrNull(.Item("Code")))
                                txtDesc.Text = Trim(IsDBStrNull(.Item("Description")))
                                cboObreRixSource.ReturnID(Trim(IsDBStrNull(.Item("ObreRixSource"))), "ParameterID")
                                cboTranxType.ReturnID(Trim(IsDBStrNull(.Item("TransactionType"))), "ParameterID")

                                'Populate XBRL code from item master
                                cboXBRLSet.ReturnID(Trim(IsDBStrNull(.Item("Fin_XBRL_Set_Code"))), "Fin_XBRL_Set_Code")
                                ' "0" marks a missing main category, so the lookup is blanked
                                ' instead of being given a key.
                                sTranxMainCode = Trim(IsDBStrNull(.Item("FinMainCode")))
                                If sTranxMainCode <> "0" Then
                                    cboOCIMainTranx.ReturnID(sTranxMainCode, "Fin_OtherCategoryCode")
                                Else
                                    cboOCIMainTranx.Text = ""
                                End If

                                ' A range end saved as 0 by pf_SaveOCI comes back as "0" and
                                ' leaves the lookup empty.
                                sTranxSubCodeFrom = Trim(IsDBStrNull(.Item("Fin_From_OtherSubCategoryCode")))
                                If sTranxSubCodeFrom <> "0" Then
                                    cboOCISubTranxFrom.ReturnID(sTranxSubCodeFrom, "Fin_OtherSubCategoryCode")
                                Else
                                    cboOCISubTranxFrom.Text = ""
                                End If

                                sTranxSubCodeTo = Trim(IsDBStrNull(.Item("Fin_To_OtherSubCategoryCode")))
                                If sTranxSubCodeTo <> "0" Then
                                    cboOCISubTranxTo.ReturnID(sTranxSubCodeTo, "Fin_OtherSubCategoryCode")
                                Else
                                    cboOCISubTranxTo.Text = ""
                                End If

                                cboXBRLSection.ReturnID(Trim(IsDBStrNull(.Item("Fin_XBRL_Section_Code"))), "Fin_XBRL_Section_Code")
                                cboXBRLItem.ReturnID(Trim(IsDBStrNull(.Item("Fin_XBRL_Item_Code"))), "Fin_XBRL_Item_Code")
                                txtElementID.Text = IsDBStrNull(.Item("ElementID"))
                                txtElementText.Text = IsDBStrNull(.Item("ElementLabel"))
                                cboNature.ReturnID(Trim(IsDBStrNull(.Item("Nature"))), "ParameterID")
                                
                                ' A ValueType of "0" means the item's default is used. Any other
                                ' value ticks the box, enables the lookup and selects that value.
                                ' Otherwise the box is only unticked, and the lookup's enabled
                                ' state is left as it was.
                                If Trim(IsDBStrNull(.Item("ValueType"))) <> "0" Then
                                    chkNotDefaultValueType.Checked = True
                                    cboValueType.Enabled = True
                                    cboValueType.ReturnID(Trim(IsDBStrNull(.Item("ValueType"))), "ParameterID")
                                Else
                                    chkNotDefaultValueType.Checked = False
                                    
                                End If
                            End With
                        End If
                    End With
                End If
            End With
            ' Exception rows are fetched for the same key whether or not the main row was found.
            pclsMXBRLLinkageCOA.gf_RetrieveExceptionRol(sFinCode, dgvItem)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
