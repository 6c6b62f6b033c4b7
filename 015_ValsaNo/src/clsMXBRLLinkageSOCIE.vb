' Drives a screen that links XBRL linkage records of source 5 to SOCIE categories and to a range
' of SOCIE transactions. It loads the summary grid and the lookups, checks the inputs, and saves
' or reloads one linkage. gf_IntializeForm runs first. The sub-category and transaction lookups
' are then rebuilt from the current main selections by gf_IntializeSOCIESubCat,
' gf_IntializeSOCIEOCIMainTranx and gf_IntializeSOCIESubTranx. gf_SaveRecord writes the common,
' extra, SOCIE and exception rows in one transaction keyed on the code the common save produces,
' and gf_RetrieveRecord reads them back into the same controls. Shared work goes to the two helper
' instances in the fields, and transaction type 335 switches every transaction lookup, save and
' reload to the other-category tables.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports DrateTix.FMerge_LookUp
Imports DrateTix.FMerge_TextBox
Imports DrateTix.FMerge_FCI_ClassControl
Imports DrateTix.FMerge_Numeric
Imports System.Data.SqlClient
Imports DrateTix
Public Class clsMXBRLLinkageSOCIE
    Inherits clsData
    ''' <summary>
    ''' Helper for the common linkage work: XBRL set, nature and value-type lookups, the item grid,
    ''' the common checks, the main save and delete, and the exception-row save and reload.
    ''' </summary>
    Dim pclsMXBRLLinkageCOA As New clsMXBRLLinkageCOA
    ''' <summary>
    ''' Helper for the category grid, the worksheet and category check, the extra-row save, and the
    ''' exception-column save and reload.
    ''' </summary>
    Dim pclsMXBRLLinkageNotes As New clsMXBRLLinkageNotes
#Region "INHERITS FROM BASE CLASS"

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
#End Region

#Region "CLASS MEMBERS"

    ''' <summary>
    ''' This function is to initialize the control
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                     ByRef cboObreRixSource As FMerge_LookUp, _
                                     ByRef cboTransType As FMerge_LookUp, _
                                     ByRef cboXBRLSet As FMerge_LookUp, _
                                     ByRef cboSOCIEMainCat As FMerge_LookUp, _
                                     ByRef cboNature As FMerge_LookUp, _
                                     ByRef dgvItem As FMerge_DataGridViewEntry, _
                                     ByRef cboValueType As FMerge_LookUp, _
                                     ByRef dgvCategory As FMerge_DataGridViewEntry) As Boolean
        ' An exception in any step stops the remaining setup and goes to the shared error handler,
        ' so the controls after the failing step keep their earlier settings.
        Try
            Dim dtsSummary As New DataSet
            Dim strSQL As String
            'call function gf_ExecuteDataset to get the datatable from the result of sql
            strSQL = "SELECT Fin_XBRL_LinkageCode, Code, A.Description, ObreRixSource, B.Description AS ObreRix" & _
                    " FROM M_XBRL_Linkage_Main A WITH (NOLOCK)" & _
                    " INNER JOIN M_SystemParameter B WITH (NOLOCK)" & _
                    " ON ObreRixSource = ParameterID" & _
                    " WHERE GroupCode = '" & GroupId & "'" & _
                    " AND ObreRixSource = '5'" & _
                    " AND ParameterType = 'XBRLType'" & _
                    " ORDER BY ObreRixSource, Code"
            ' The query lists the group's linkages whose source is 5. The join to
            ' M_SystemParameter on ParameterID, limited to type XBRLType, adds the source's
            ' description as ObreRix. Rows come back ordered by source, then code.
            dtsSummary = clsConnection.gf_ExecuteDataset(strSQL)

            'set lookup
            With dgvSummary.dgvData
                ' Clearing the columns before rebinding drops any layout left by an earlier call,
                ' so the settings below apply to the columns generated from this result.
                .Columns.Clear()
                ' Auto sizing is turned off so the fixed width given to the Code column below is
                ' not recalculated.
                .AutoSize = False
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

                'refresh datagridview
                .DataSource = dtsSummary.Tables(0)
                .Refresh()

                'define column touched
                .Columns("Fin_XBRL_LinkageCode").Visible = False
                ' This line and the one above hide the linkage key and the raw source id. They
                ' stay in the bound table for later use, while only code, description and the
                ' source description show.
                .Columns("ObreRixSource").Visible = False
                .Columns("Code").HeaderText = "XBRL Linkage Code"
                ' The width is the header length times 12 pixels: "XBRL Linkage Code" has 17
                ' characters, giving 204.
                .Columns("Code").Width = Len(.Columns("Code").HeaderText) * 12
                .Columns("Description").HeaderText = "XBRL Linkage Description"
                .Columns("ObreRix").HeaderText = "ObreRix Source"
            End With

            ' The source lookup lists only parameter 5 of type XBRLType, the same source the
            ' summary query filters on, so the user cannot pick any other source here.
            With cboObreRixSource
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID," & _
                            " Description" & _
                            " FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'XBRLType'" & _
                                " AND ParameterID = '5'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
                ' Preselects entry 5 through its ParameterID column, using the same call form that
                ' gf_RetrieveRecord uses to restore saved values.
                .ReturnID("5", "ParameterID")
            End With

            'bind data to combobox Worksheet
            pclsMXBRLLinkageNotes.gf_initializedgvCol(dgvCategory)

            'bind data to FlexCell item
            pclsMXBRLLinkageCOA.gf_initializeEntities(dgvItem)

            'bind data to combobox XBRL Set
            pclsMXBRLLinkageCOA.gf_IntializeForm(cboXBRLSet, cboNature, cboValueType)

            ' Transaction types come from the XBRLSocieType parameters. The selected ParameterID
            ' is what pf_SaveSOCIE stores, and the value 335 is what switches the transaction
            ' lookups to the other-category tables.
            With cboTransType
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT ParameterID," & _
                            " Description" & _
                            " FROM M_SystemParameter WITH (NOLOCK)"
                ' This list has no GroupCode filter; it is read from system parameters only.
                .WhereClause = "WHERE ParameterType = 'XBRLSocieType'"
                .OrderBy = "ORDER BY ParameterID "
                .ReturnValue = "Description"
            End With

            'bind data to combobox SOCIE Main category
            With cboSOCIEMainCat
                ' The main category list is the group's own categories plus two fixed rows with
                ' codes 999999991 and 999999993. The same rows, with the same codes, appear in the
                ' sub-category lookup and in the retrieve query, so all three must change
                ' together.
                .ConnectionString = clsConnection.strConnection
                ' T-SQL requires the statement before a WITH clause to be terminated, so the query
                ' opens with a semicolon. The CTE lets the fixed rows be sorted and returned
                ' together with the table rows.
                .SetQuerry = ";WITH tblTmp(Fin_SOCIE_MainCategoryCode, Code, Description) AS" & _
                            "   (" & _
                            "       SELECT Fin_SOCIE_MainCategoryCode, Code, Description FROM M_SOCIE_MainCategory WITH (NOLOCK)" & _
                            "       WHERE GroupCode = '" & GroupId & "'" & _
                            "       UNION ALL" & _
                            "       SELECT '999999991', 'Total 1', 'Attributable to owners of the Company'" & _
                            "       UNION ALL" & _
                            "       SELECT '999999993', 'Total 2', 'Total Equity'" & _
                            "   )" & _
                            " SELECT * FROM tblTmp"
                ' Ordering is by Code, so the fixed rows take their place by the codes 'Total 1'
                ' and 'Total 2'.
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Rebuilds the sub-category lookup for the main category selected right now. The filter is
    ''' fixed as text when this runs, so it must be called after a main category is chosen and again
    ''' after each change. Each fixed total row carries its own code as its main category, so
    ''' choosing 'Total 1' as the main category offers only 'Total 1' here.
    ''' </summary>
    Public Function gf_IntializeSOCIESubCat(ByRef cboSOCIESubCat As FMerge_LookUp, ByRef cboSOCIEMainCat As FMerge_LookUp) As Boolean
        Try
            With cboSOCIESubCat
                .ConnectionString = clsConnection.strConnection
                ' The CTE exposes the main category code so the WhereClause can filter on it. The
                ' outer SELECT returns only the sub key, code and description.
                .SetQuerry = ";WITH tblTmp(Fin_SOCIE_SubCategoryCode, Code, Description, Fin_SOCIE_MainCategoryCode) AS" & _
                            "   (" & _
                            "       SELECT Fin_SOCIE_SubCategoryCode, Code, Description, Fin_SOCIE_MainCategoryCode" & _
                            "       FROM M_SOCIE_SubCategory_Main WITH (NOLOCK)" & _
                            "       WHERE GroupCode = '" & GroupId & "'" & _
                            "       UNION ALL" & _
                            "       SELECT '999999991', 'Total 1', 'Attributable to owners of the Company', '999999991'" & _
                            "       UNION ALL" & _
                            "       SELECT '999999993', 'Total 2', 'Total Equity', '999999993'" & _
                            "   )" & _
                            " SELECT Fin_SOCIE_SubCategoryCode, Code, Description FROM tblTmp"

                ' Any quote in the selected key is doubled so the value stays inside the SQL
                ' string literal.
                .WhereClause = "WHERE Fin_SOCIE_MainCategoryCode = '" & Replace(cboSOCIEMainCat.Text("Fin_SOCIE_MainCategoryCode"), "'", "''") & "'"
                .OrderBy = "ORDER BY Code "
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Chooses the table from the transaction type: 335 lists the group's other categories, and
    ''' every other type lists M_SOCIE_Tranx_Main. OtherCategoryCode is aliased as Code so the
    ''' shared WhereClause and ORDER BY fit both queries. The key column differs
    ''' (Fin_OtherCategoryCode or Fin_SOCIE_Tranx_Main_Code), and the sub-transaction filter and
    ''' gf_RetrieveRecord read the same column for the same type.
    ''' </summary>
    Public Function gf_IntializeSOCIEOCIMainTranx(ByRef sTransType As String, ByRef cboSOCIEMainTranx As FMerge_LookUp) As Boolean
        Try
            With cboSOCIEMainTranx
                .ConnectionString = clsConnection.strConnection
                If sTransType <> "335" Then
                    .SetQuerry = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, Description, Fin_SOCIE_TranxType_Code FROM M_SOCIE_Tranx_Main WITH (NOLOCK)"
                Else
                    .SetQuerry = "SELECT Fin_OtherCategoryCode, OtherCategoryCode AS Code, Description FROM Trx_OtherCategory WITH (NOLOCK)"
                End If

                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds From and To from the same main transaction, so both ends of the range offer the same
    ''' list. Call it after the type and the main transaction are set.
    ''' </summary>
    Public Function gf_IntializeSOCIESubTranx(ByRef sSOCIETranxType As String, ByRef cboSOCIESubTranxFrom As FMerge_LookUp, ByRef cboSOCIESubTranxTo As FMerge_LookUp, ByRef cboSOCIEMainTranx As FMerge_LookUp) As Boolean
        Try
            gf_IntializeSOCIESubTranxDetail(sSOCIETranxType, cboSOCIESubTranxFrom, cboSOCIEMainTranx)
            gf_IntializeSOCIESubTranxDetail(sSOCIETranxType, cboSOCIESubTranxTo, cboSOCIEMainTranx)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' As with the main lookup, 335 switches to the other sub categories. Each branch filters on
    ''' the group and on the key column that the matching main-transaction query returns. The type
    ''' passed here must therefore be the one used to build cboSOCIEMainTranx, or the column read
    ''' from it will not match.
    ''' </summary>
    Private Function gf_IntializeSOCIESubTranxDetail(ByRef sSOCIETranxType As String, ByRef cboSOCIESubTranx As FMerge_LookUp, ByRef cboSOCIEMainTranx As FMerge_LookUp) As Boolean
        Try
            With cboSOCIESubTranx
                .ConnectionString = clsConnection.strConnection
                If sSOCIETranxType <> "335" Then
                    .SetQuerry = "SELECT Fin_SOCIE_Tranx_Sub_Code, Code, Description FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)"

                    .WhereClause = "WHERE GroupCode = '" & GroupId & "'" & _
                                   " AND       Fin_SOCIE_Tranx_Main_Code = '" & Replace(cboSOCIEMainTranx.Text("Fin_SOCIE_Tranx_Main_Code"), "'", "''") & "'"
                Else
                    .SetQuerry = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode AS Code, Description FROM Trx_OtherSubCategory WITH (NOLOCK)"

                    .WhereClause = "WHERE GroupCode = '" & GroupId & "'" & _
                                   " AND       Fin_OtherCategoryCode = '" & Replace(cboSOCIEMainTranx.Text("Fin_OtherCategoryCode"), "'", "''") & "'"
                End If

                ' Code is a real column in one branch and an alias in the other, so one ORDER BY
                ' serves both.
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the screen in a fixed order and stops at the first failure, leaving its message on
    ''' the ErrorProvider. For types 178 and 219, the transaction checks are skipped and the item
    ''' grid may not carry any exception rule. True is returned only when every check passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtCode As FMerge_TextBox, _
                                ByRef txtDesc As FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef cboObreRixSource As FMerge_LookUp, _
                                ByRef tabXBRL As TabControl, _
                                ByRef cboTranxType As FMerge_LookUp, _
                                ByRef cboXBRLSet As FMerge_LookUp, _
                                ByRef cboSOCIEMainCat As FMerge_LookUp, _
                                ByRef cboSOCIESubCat As FMerge_LookUp, _
                                ByRef cboXBRLWorksheet As FMerge_LookUp, _
                                ByRef cboXBRLCategory As FMerge_LookUp, _
                                ByRef cboSOCIEMainTranx As FMerge_LookUp, _
                                ByRef cboSOCIESubTranxFrom As FMerge_LookUp, _
                                ByRef cboSOCIESubTranxTo As FMerge_LookUp, _
                                ByRef cboXBRLSection As FMerge_LookUp, _
                                ByRef cboXBRLItem As FMerge_LookUp, _
                                ByRef chkNotDefaultValueType As CheckBox, _
                                ByRef cboValueType As FMerge_LookUp, _
                                ByRef dgvCategory As FMerge_DataGridViewEntry, _
                                ByRef lblEntityCategory As Label, _
                                ByRef dgvItem As FMerge_DataGridViewEntry, _
                                ByRef lblEntityItem As Label, _
                                ByRef sSOCIETranxType As String) As Boolean
        Try
            ' Clearing first removes errors left by an earlier run, so only the current failure is
            ' shown.
            ErrorProvider.Clear()
            ' Starts as True; each failing check sets False and exits. The common check is given
            ' source 5, the only source this screen offers, together with the current linkage key.
            gf_Validate = True

            'validate common setup
            If Not pclsMXBRLLinkageCOA.gf_Validate(ErrorProvider, txtCode, txtDesc, "5", sFinCode) Then
                gf_Validate = False
                Exit Function
            End If

            'validate obrerixsource when the source is equal to others
            If Not pclsMXBRLLinkageCOA.gf_ValidateObreRixSource(ErrorProvider, cboObreRixSource) Then
                gf_Validate = False
                Exit Function
            End If

            'validate SOCIE tranx type
            If cboTranxType.Text.Trim = "" Then
                ' Type, main category and sub category are treated as missing when their text is
                ' empty after trimming. Each message is read from the error resources by key.
                ErrorProvider.SetError(cboTranxType, clsError.resourcesError.GetString("XBRLSOCIETranxType"))
                gf_Validate = False
                Exit Function
            End If

            'validate XBRL Set
            If Not pclsMXBRLLinkageCOA.gf_ValidateXBRLSet(ErrorProvider, cboXBRLSet, tabXBRL, "TabLinkage") Then
                gf_Validate = False
                Exit Function
            End If

            'validate SOCIE Main Cat
            If cboSOCIEMainCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboSOCIEMainCat, clsError.resourcesError.GetString("InvalidMainCatDesc"))
                gf_Validate = False
                Exit Function
            End If

            'validate SOCIE Sub Cat
            If cboSOCIESubCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboSOCIESubCat, clsError.resourcesError.GetString("InvalidCFSubCat"))
                gf_Validate = False
                Exit Function
            End If

            'validate XBRL Worksheet
            If Not pclsMXBRLLinkageNotes.gf_ValidateXBRLWorksheetCategory(ErrorProvider, False, cboXBRLWorksheet, cboXBRLCategory, tabXBRL, "TabLinkage") Then
                gf_Validate = False
                Exit Function
            End If

            ' Types 178 and 219 skip the main and sub transaction checks. For them the range may
            ' be empty, and pf_SaveSOCIE then stores 0 for each end.
            If sSOCIETranxType <> "178" And sSOCIETranxType <> "219" Then
                'validate SOCIE Main Tranx
                If cboSOCIEMainTranx.Text.Trim = "" Then
                    ErrorProvider.SetError(cboSOCIEMainTranx, clsError.resourcesError.GetString("InvalidSOCIOCIMainTranxDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                'validate SOCIE sub tranx description
                If Not gf_ValidateSOCIESubTranx(ErrorProvider, cboSOCIESubTranxFrom, tabXBRL) Then
                    ' Both ends go through gf_ValidateSOCIESubTranx, From before To, so an empty
                    ' From is reported first.
                    gf_Validate = False
                    Exit Function
                End If

                'validate SOCIE sub tranx description
                If Not gf_ValidateSOCIESubTranx(ErrorProvider, cboSOCIESubTranxTo, tabXBRL) Then
                    gf_Validate = False
                    Exit Function
                End If

                'if from... more than to...
                If cboSOCIESubTranxFrom.Text("Code") > cboSOCIESubTranxTo.Text("Code") Then
                    ' When the From code is greater than the To code (for example From B02 against
                    ' To B01), the error goes on the To box and the linkage tab is shown.
                    ErrorProvider.SetError(cboSOCIESubTranxTo, clsError.resourcesError.GetString("ErrRange"))
                    tabXBRL.SelectTab("TabLinkage")
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'validate classification validation
            If Not pclsMXBRLLinkageCOA.gf_ValidateXBRLSectionItem(ErrorProvider, cboXBRLSection, cboXBRLItem, tabXBRL, "TabLinkage") Then
                gf_Validate = False
                Exit Function
            End If

            If Not pclsMXBRLLinkageCOA.gf_ValidateValueType(ErrorProvider, chkNotDefaultValueType, cboValueType, cboXBRLItem, tabXBRL, "TabLinkage") Then
                gf_Validate = False
                Exit Function
            End If

            'validate dgv category
            If Not pclsMXBRLLinkageNotes.gf_ValidateDGVCategory(ErrorProvider, tabXBRL, "TabExceptionCategory", dgvCategory, lblEntityCategory) Then
                gf_Validate = False
                Exit Function
            End If

            'validate item in dgv
            If Not pclsMXBRLLinkageCOA.gf_ValidateDGVItem(ErrorProvider, tabXBRL, "TabExceptionItem", dgvItem, lblEntityItem) Then
                gf_Validate = False
                Exit Function
            End If

            'declare standard dgv variable
            Dim indRow As Integer
            ' Flagged cells are counted across the whole item grid, so every offending cell gets
            ' its own ErrorText before the single summary error is raised.
            Dim intError As Integer = 0
            Dim dgv As DataGridView
            Dim dgvRow As DataGridViewRow
            Dim lstrError As String

            'initialize standard dgv variable
            dgv = dgvItem

            'validate item in dgv
            If dgv.Rows.Count > 0 Then
                ' Rows with an empty Entity are skipped. For the other rows, the Section and
                ' XBRLItem errors from a previous run are cleared first, then set again only for
                ' types 178 and 219.
                For indRow = 0 To dgv.Rows.Count - 1
                    dgvRow = dgv.Rows(indRow)

                    'if the entity is not null
                    If IsDBStrNull(dgvRow.Cells("Entity").Value) <> "" Then
                        dgvRow.Cells("Section").ErrorText = ""
                        dgvRow.Cells("XBRLItem").ErrorText = ""

                        'validate not allow any definition when the tranx is equal to retained
                        If sSOCIETranxType = "178" Or sSOCIETranxType = "219" Then
                            ' The message names the selected type. Example: with type 178, one row
                            ' whose Section and XBRLItem tags are both set marks both cells and
                            ' adds 2 to intError.
                            lstrError = "You are not allowed to define any exception rule when the transaction type is equal to " & cboTranxType.Text

                            ' A cell counts as holding a rule when its Tag is non-empty; the
                            ' displayed value is not checked.
                            If IsDBStrNull(dgvRow.Cells("Section").Tag) <> "" Then
                                dgvRow.Cells("Section").ErrorText = lstrError
                                intError = intError + 1
                            End If

                            If IsDBStrNull(dgvRow.Cells("XBRLItem").Tag) <> "" Then
                                dgvRow.Cells("XBRLItem").ErrorText = lstrError
                                intError = intError + 1
                            End If
                        End If
                    End If

                    dgvRow = Nothing
                Next
            End If

            dgv = Nothing

            'If there is error, display message and exit function
            If Not intError = 0 Then
                ' Any flagged cell fails validation with one general message on the entity label
                ' and switches to the item exception tab, where the cell errors are visible.
                ErrorProvider.SetError(lblEntityItem, clsError.resourcesError.GetString("FixErr"))
                tabXBRL.SelectTab("TabExceptionItem")
                gf_Validate = False
                Exit Function
            End If
            Return gf_Validate
        Catch ex As Exception
            ' An exception during validation is reported and the result is False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks one sub-transaction lookup for empty text; on failure the error is set on that lookup
    ''' and the linkage tab is shown. The ErrorProvider is cleared first, which removes errors shown
    ''' on any other control.
    ''' </summary>
    Private Function gf_ValidateSOCIESubTranx(ByRef ErrorProvider As ErrorProvider, ByRef objLookUp As FMerge_LookUp, ByRef tabXBRL As TabControl) As Boolean
        Try
            'set initial value
            gf_ValidateSOCIESubTranx = True
            ErrorProvider.Clear()

            'validate tranx sub code
            If objLookUp.Text.Trim = "" Then
                ErrorProvider.SetError(objLookUp, clsError.resourcesError.GetString("InvalidSOCIEOCISubTranx"))

                tabXBRL.SelectTab("TabLinkage")
                gf_ValidateSOCIESubTranx = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateSOCIESubTranx = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the whole linkage in one transaction. An existing linkage (sFinCode not empty) is
    ''' first deleted through the common helper. The common record, the extra row, the SOCIE row,
    ''' the exception columns and the exception rows are then written in that order. A step that
    ''' returns False, or any exception, rolls the transaction back and gives False. It relies on
    ''' gf_Validate having passed, since it reads the lookups' key columns directly.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtCode As FMerge_TextBox, _
                                  ByRef txtDesc As FMerge_TextBox, _
                                  ByRef cboObreRixSource As FMerge_LookUp, _
                                  ByRef cboTranxType As FMerge_LookUp, _
                                  ByRef cboSOCIESubCat As FMerge_LookUp, _
                                  ByRef cboXBRLCategory As FMerge_LookUp, _
                                  ByRef cboSOCIESubTranxFrom As FMerge_LookUp, _
                                  ByRef cboSOCIESubTranxTo As FMerge_LookUp, _
                                  ByRef cboXBRLItem As FMerge_LookUp, _
                                  ByRef cboNature As FMerge_LookUp, _
                                  ByRef chkNotDefaultValueType As CheckBox, _
                                  ByRef cboValueType As FMerge_LookUp, _
                                  ByRef dgvCategory As FMerge_DataGridViewEntry, _
                                  ByRef dgvItem As FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean

        Try
            'declare variable
            Dim lintFinCode As String = ""

            'begin transaction
            clsConnection.gf_BeginTrans()

            'save common setup
            If sFinCode <> "" Then
                ' The delete receives "0", False, False and the form name. If it fails, the
                ' transaction is rolled back and the function exits with the Boolean default
                ' False.
                If Not pclsMXBRLLinkageCOA.gf_DeleteRecord(sFinCode, "0", False, False, sFormName) Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If
            If Not pclsMXBRLLinkageCOA.gf_SaveRecord(sFinCode, txtCode, txtDesc, cboObreRixSource, cboXBRLItem, cboNature, chkNotDefaultValueType, cboValueType, sFormName, lintFinCode) Then
                'rollback transaction
                clsConnection.gf_RollbackTrans()
                ' Leaving without commit also undoes the delete above, so an edit that fails
                ' partway leaves the previous linkage in place.
                gf_SaveRecord = False
                Exit Function
            End If

            'insert or modify M_XBRL_Linkage_Extra 
            If Not pclsMXBRLLinkageNotes.pf_SaveExtra(lintFinCode, cboXBRLCategory.Text("Fin_XBRL_SubCat_Code")) Then
                'rollback transaction
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'insert or modify M_XBRL_Linkage_SOCIE
            If Not pf_SaveSOCIE(lintFinCode, cboTranxType, cboSOCIESubCat, cboSOCIESubTranxFrom, cboSOCIESubTranxTo) Then
                'rollback transaction
                clsConnection.gf_RollbackTrans()
                ' A failure in the SOCIE row also undoes the common and extra rows already written
                ' in this transaction.
                gf_SaveRecord = False
                Exit Function
            End If

            'save dgv Category
            If Not pclsMXBRLLinkageNotes.pf_SaveExceptionCol(lintFinCode, dgvCategory) Then
                'rollback transaction
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'save dgv item
            If Not pclsMXBRLLinkageCOA.pf_SaveExceptionRow(lintFinCode, dgvItem) Then
                'rollback transaction
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'commit transaction
            clsConnection.gf_CommitTrans()

            'return boolean value
            gf_SaveRecord = True

        Catch ex As Exception
            'rollback transaction
            clsConnection.gf_RollbackTrans()

            'error handler
            gclsError.gf_ErrorHandler(ex, True)

            'return boolean value
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the SOCIE row for one linkage through Finproc_M_XBRL_Linkage_SOCIEInsert, passing the
    ''' linkage key, the transaction type, the From and To sub codes and the sub category. It sets
    ''' True first and only an exception turns it False, so the caller's rollback depends on the
    ''' call throwing.
    ''' </summary>
    Private Function pf_SaveSOCIE(ByRef sFinCode As String, _
                                  ByRef cboTranxType As FMerge_LookUp, _
                                  ByRef cboSOCIESubCat As FMerge_LookUp, _
                                  ByRef cboSOCIESubTranxFrom As FMerge_LookUp, _
                                  ByRef cboSOCIESubTranxTo As FMerge_LookUp) As Boolean
        Try
            pf_SaveSOCIE = True

            'declare sql parameter
            Dim PFin_From_SOCIE_Tranx_Sub_Code As SqlParameter
            Dim PFin_To_SOCIE_Tranx_Sub_Code As SqlParameter
            Dim PFin_SOCIE_SubCategoryCode As SqlParameter
            Dim PFin_XBRL_LinkageCode As SqlParameter
            Dim PTranxType As SqlParameter
            Dim strSPName As String

            'initialize sql parameter
            strSPName = "Finproc_M_XBRL_Linkage_SOCIEInsert"
            ' All five parameters are typed Int, so the keys read from the lookups must be numeric
            ' strings.
            PFin_XBRL_LinkageCode = New SqlParameter("@Fin_XBRL_LinkageCode", SqlDbType.Int)
            PTranxType = New SqlParameter("@TransactionType", SqlDbType.Int)
            PFin_From_SOCIE_Tranx_Sub_Code = New SqlParameter("@Fin_From_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            PFin_To_SOCIE_Tranx_Sub_Code = New SqlParameter("@Fin_To_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            PFin_SOCIE_SubCategoryCode = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)

            'pass values to stored procedure
            PFin_XBRL_LinkageCode.Value = sFinCode
            ' The type is the ParameterID of the selected XBRLSocieType entry. It decides below
            ' which key column of the sub lookups is stored.
            PTranxType.Value = cboTranxType.Text("ParameterID")
            ' An empty From is stored as 0, which gf_RetrieveRecord reads back as no selection.
            ' Otherwise 335 stores Fin_OtherSubCategoryCode and other types store
            ' Fin_SOCIE_Tranx_Sub_Code, the key columns the sub lookups were built with. Example:
            ' type 178 with no range stores 0 and 0.
            If cboSOCIESubTranxFrom.Text.Trim <> "" Then
                If PTranxType.Value <> "335" Then
                    PFin_From_SOCIE_Tranx_Sub_Code.Value = cboSOCIESubTranxFrom.Text("Fin_SOCIE_Tranx_Sub_Code")
                Else
                    PFin_From_SOCIE_Tranx_Sub_Code.Value = cboSOCIESubTranxFrom.Text("Fin_OtherSubCategoryCode")
                End If
            Else
                PFin_From_SOCIE_Tranx_Sub_Code.Value = 0
            End If

            ' To follows the same rules as From.
            If cboSOCIESubTranxTo.Text.Trim <> "" Then
                If PTranxType.Value <> "335" Then
                    PFin_To_SOCIE_Tranx_Sub_Code.Value = cboSOCIESubTranxTo.Text("Fin_SOCIE_Tranx_Sub_Code")
                Else
                    PFin_To_SOCIE_Tranx_Sub_Code.Value = cboSOCIESubTranxTo.Text("Fin_OtherSubCategoryCode")
                End If
            Else
                PFin_To_SOCIE_Tranx_Sub_Code.Value = 0
            End If

            ' The sub category key may be one of the fixed total codes; gf_RetrieveRecord matches
            ' these through its own copy of those rows.
            PFin_SOCIE_SubCategoryCode.Value = cboSOCIESubCat.Text("Fin_SOCIE_SubCategoryCode")

            'execute stored procedure
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, PFin_XBRL_LinkageCode, PTranxType, PFin_From_SOCIE_Tranx_Sub_Code, PFin_To_SOCIE_Tranx_Sub_Code, PFin_SOCIE_SubCategoryCode)

        Catch ex As Exception
            ' Turning the result False makes gf_SaveRecord roll back the whole transaction.
            pf_SaveSOCIE = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads one linkage by key with a single query, fills the controls from the first row, then
    ''' has the helpers reload both exception grids. The query inner-joins the item, section, SOCIE
    ''' row, extra row, XBRL sub and main category, and SOCIE sub category, so a linkage missing any
    ''' of them returns no row. In that case the controls keep their contents, but the grids are
    ''' still reloaded and True is returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                ByRef txtCode As FMerge_TextBox, _
                                ByRef txtDesc As FMerge_TextBox, _
                                ByRef cboObreRixSource As FMerge_LookUp, _
                                ByRef cboTranxType As FMerge_LookUp, _
                                ByRef cboXBRLSet As FMerge_LookUp, _
                                ByRef cboSOCIEMainCat As FMerge_LookUp, _
                                ByRef cboSOCIESubCat As FMerge_LookUp, _
                                ByRef cboXBRLWorksheet As FMerge_LookUp, _
                                ByRef cboXBRLCategory As FMerge_LookUp, _
                                ByRef txtColElementText As FMerge_TextBox, _
                                ByRef cboSOCIEMainTranx As FMerge_LookUp, _
                                ByRef cboSOCIESubTranxFrom As FMerge_LookUp, _
                                ByRef cboSOCIESubTranxTo As FMerge_LookUp, _
                                ByRef cboXBRLSection As FMerge_LookUp, _
                                ByRef cboXBRLItem As FMerge_LookUp, _
                                ByRef txtElementID As FMerge_TextBox, _
                                ByRef txtElementText As FMerge_TextBox, _
                                ByRef cboNature As FMerge_LookUp, _
                                ByRef chkNotDefaultValueType As CheckBox, _
                                ByRef cboValueType As FMerge_LookUp, _
                                ByRef dgvCategory As FMerge_DataGridViewEntry, _
                                ByRef dgvItem As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim dtsResult As New DataSet
            Dim strSQL As String
            strSQL = "SELECT A.Code, A.Description, ObreRixSource, D.TransactionType, C.Fin_XBRL_Set_Code, H.Fin_SOCIE_MainCategoryCode," & _
                     "        H.Fin_SOCIE_SubCategoryCode, G.Fin_XBRL_MainCat_Code, F.Fin_XBRL_SubCat_Code, F.ElementLabel AS ColElementLabel," & _
                     "        ISNULL(I.FinMainCode,0) AS FinMainCode, Fin_From_SOCIE_Tranx_Sub_Code, Fin_To_SOCIE_Tranx_Sub_Code," & _
                     "        C.Fin_XBRL_Section_Code, A.Fin_XBRL_Item_Code, B.ElementLabel, B.ElementID, Nature, A.ValueType" & _
                     " FROM M_XBRL_Linkage_Main A WITH (NOLOCK)" & _
                     " INNER JOIN M_XBRL_Item B WITH (NOLOCK) ON A.Fin_XBRL_Item_Code = B.Fin_XBRL_Item_Code" & _
                     "      INNER JOIN M_XBRL_SectionMain C WITH (NOLOCK) ON B.Fin_XBRL_Section_Code = C.Fin_XBRL_Section_Code" & _
                     "      INNER JOIN M_XBRL_Linkage_SOCIE D WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = D.Fin_XBRL_LinkageCode" & _
                     "      INNER JOIN M_XBRL_Linkage_Extra E WITH (NOLOCK) ON A.Fin_XBRL_LinkageCode = E.Fin_XBRL_LinkageCode" & _
                     "      INNER JOIN M_XBRL_SubCat F WITH (NOLOCK) ON E.Fin_XBRL_SubCat_Code = F.Fin_XBRL_SubCat_Code" & _
                     "      INNER JOIN M_XBRL_MainCat_Main G WITH (NOLOCK) ON F.Fin_XBRL_MainCat_Code = G.Fin_XBRL_MainCat_Code" & _
                     "      INNER JOIN" & _
                     "      (SELECT Fin_SOCIE_SubCategoryCode, Code, Description, Fin_SOCIE_MainCategoryCode FROM M_SOCIE_SubCategory_Main WITH (NOLOCK)" & _
                     "       WHERE GroupCode = '" & GroupId & "'" & _
                     "       UNION ALL" & _
                     "       SELECT '999999991' AS Fin_SOCIE_SubCategoryCode, 'Total 1' AS Code, 'Attributable to owners of the Company' AS Description," & _
                     "              '999999991' AS Fin_SOCIE_MainCategoryCode" & _
                     "       UNION ALL" & _
                     "       SELECT '999999993' AS Fin_SOCIE_SubCategoryCode, 'Total 2' AS Code, 'Total Equity' AS Description," & _
                     "              '999999993' AS Fin_SOCIE_MainCategoryCode) H ON" & _
                     "      D.Fin_SOCIE_SubCategoryCode = H.Fin_SOCIE_SubCategoryCode" & _
                     "      LEFT JOIN" & _
                     "      (SELECT '335' AS TransactionType, Fin_OtherSubCategoryCode AS FinSubCode, Fin_OtherCategoryCode AS FinMainCode" & _
                     "       FROM Trx_OtherSubCategory WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'" & _
                     "       UNION ALL" & _
                     "       SELECT TransactionType, Fin_SOCIE_Tranx_Sub_Code AS FinSubCode, Fin_SOCIE_Tranx_Main_Code AS FinMainCode" & _
                     "       FROM M_SOCIE_Tranx_Sub A WITH (NOLOCK) INNER JOIN" & _
                     "            (SELECT DISTINCT TransactionType, FinCode" & _
                     "             FROM" & _
                     "                 (SELECT DISTINCT TransactionType, Fin_From_SOCIE_Tranx_Sub_Code AS FinCode" & _
                     "                  FROM M_XBRL_Linkage_SOCIE A WITH (NOLOCK) INNER JOIN M_XBRL_Linkage_Main B WITH (NOLOCK) ON" & _
                     "                       A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode" & _
                     "                  WHERE GroupCode = '" & GroupId & "' AND TransactionType <> '335'" & _
                     "                  UNION ALL" & _
                     "                  SELECT DISTINCT TransactionType, Fin_To_SOCIE_Tranx_Sub_Code AS FinCode" & _
                     "                  FROM M_XBRL_Linkage_SOCIE A WITH (NOLOCK) INNER JOIN M_XBRL_Linkage_Main B WITH (NOLOCK) ON" & _
                     "                       A.Fin_XBRL_LinkageCode = B.Fin_XBRL_LinkageCode" & _
                     "                  WHERE GroupCode = '" & GroupId & "' AND TransactionType <> '335')	uu) KK ON" & _
                     "                 A.Fin_SOCIE_Tranx_Sub_Code = KK.FinCode" & _
                     "             WHERE A.GroupCode = '" & GroupId & "') I ON " & _
                     "          D.Fin_From_SOCIE_Tranx_Sub_Code = I.FinSubCode AND D.TransactionType = I.TransactionType" & _
                     " WHERE A.Fin_XBRL_LinkageCode = '" & Replace(sFinCode, "'", "''") & "'"
            dtsResult = clsConnection.gf_NewExecuteDataset(strSQL)
            Dim dtShow As DataTable
            Dim drShow As DataRow

            With dtsResult
                ' Table and row counts are checked before reading, so an empty result skips the
                ' control updates without raising.
                If .Tables.Count > 0 Then
                    dtShow = dtsResult.Tables(0)
                    If dtShow.Rows.Count > 0 Then
                        Dim FinSOCIETranxSubCode As String
                        Dim FinTranxSubCode As String
                        ' If the joins yield more than one row, only the first is shown.
                        drShow = dtShow.Rows(0)
                        txtCode.Text = Trim(IsDBStrNull(drShow("Code")))
                        txtDesc.Text = Trim(IsDBStrNull(drShow("Description")))


                        ' Each lookup is reselected by passing its stored key and the key column
                        ' name to ReturnID.
                        cboObreRixSource.ReturnID((Trim(IsDBStrNull(drShow("ObreRixSource")))), "ParameterID")
                        cboTranxType.ReturnID((Trim(IsDBStrNull(drShow("TransactionType")))), "ParameterID")
                        cboXBRLSet.ReturnID((Trim(IsDBStrNull(drShow("Fin_XBRL_Set_Code")))), "Fin_XBRL_Set_Code")

                        'SOCIE Main Category
                        cboSOCIEMainCat.ReturnID((Trim(IsDBStrNull(drShow("Fin_SOCIE_MainCategoryCode")))), "Fin_SOCIE_MainCategoryCode")

                        'SOCIE Sub Category
                        cboSOCIESubCat.ReturnID((Trim(IsDBStrNull(drShow("Fin_SOCIE_SubCategoryCode")))), "Fin_SOCIE_SubCategoryCode")

                        'Presentation main category
                        cboXBRLWorksheet.ReturnID((Trim(IsDBStrNull(drShow("Fin_XBRL_MainCat_Code")))), "Fin_XBRL_MainCat_Code")

                        'Presentation sub category
                        cboXBRLCategory.ReturnID((Trim(IsDBStrNull(drShow("Fin_XBRL_SubCat_Code")))), "Fin_XBRL_SubCat_Code")

                        'Column Element Label
                        txtColElementText.Text = IsDBStrNull(drShow("ColElementLabel"))

                        'FinMainTranx
                        FinSOCIETranxSubCode = Trim(IsDBStrNull(drShow("FinMainCode")))
                        If FinSOCIETranxSubCode <> "0" Then
                            If Trim(IsDBStrNull(drShow("TransactionType"))) <> "335" Then
                                cboSOCIEMainTranx.ReturnID(FinSOCIETranxSubCode, "Fin_SOCIE_Tranx_Main_Code")
                            Else


                                cboSOCIEMainTranx.ReturnID(FinSOCIETranxSubCode, "Fin_OtherCategoryCode")
                            End If
                        Else
                            cboSOCIEMainTranx.Text = ""
                        End If

                        'From sub tranx
                        FinTranxSubCode = Trim(IsDBStrNull(drShow("Fin_From_SOCIE_Tranx_Sub_Code")))
                        ' A stored From of 0, written by pf_SaveSOCIE for an empty From, blanks
                        ' the lookup. Any other value is reselected through the key column for the
                        ' type. FinTranxSubCode is reused for the To value below.
                        If FinTranxSubCode <> "0" Then
                            If Trim(IsDBStrNull(drShow("TransactionType"))) <> "335" Then
                                cboSOCIESubTranxFrom.ReturnID(FinTranxSubCode, "Fin_SOCIE_Tranx_Sub_Code")
                            Else
                                cboSOCIESubTranxFrom.ReturnID(FinTranxSubCode, "Fin_OtherSubCategoryCode")
                            End If
                        Else
                            cboSOCIESubTranxFrom.Text = ""
                        End If

                        'To sub tranx
                        FinTranxSubCode = Trim(IsDBStrNull(drShow("Fin_To_SOCIE_Tranx_Sub_Code")))
                        ' To mirrors From: 0 blanks it, and other values are selected by the key
                        ' column for the type.
                        If FinTranxSubCode <> "0" Then
                            If Trim(IsDBStrNull(drShow("TransactionType"))) <> "335" Then

                                cboSOCIESubTranxTo.ReturnID(FinTranxSubCode, "Fin_SOCIE_Tranx_Sub_Code")
                            Else
                                cboSOCIESubTranxTo.ReturnID(FinTranxSubCode, "Fin_OtherSubCategoryCode")
                            End If
                        Else
                            cboSOCIESubTranxTo.Text = ""
                        End If

                        'Section
                        cboXBRLSection.ReturnID(Trim(IsDBStrNull(drShow("Fin_XBRL_Section_Code"))), "Fin_XBRL_Section_Code")

                        'Item
                        cboXBRLItem.ReturnID(Trim(IsDBStrNull(drShow("Fin_XBRL_Item_Code"))), "Fin_XBRL_Item_Code")

                        'Element ID
                        txtElementID.Text = IsDBStrNull(drShow("ElementID"))

                        'Element Text
                        txtElementText.Text = IsDBStrNull(drShow("ElementLabel"))

                        'Nature
                        cboNature.ReturnID(Trim(IsDBStrNull(drShow("Nature"))), "ParameterID")

                        'validate value type
                        If Trim(IsDBStrNull(drShow("ValueType"))) <> "0" Then
                            ' ValueType 0 means the default type and only clears the checkbox,
                            ' leaving the lookup's enabled state and selection as they were. Any
                            ' other value ticks the checkbox, enables the lookup and selects the
                            ' stored type.
                            chkNotDefaultValueType.Checked = True
                            cboValueType.Enabled = True
                            cboValueType.ReturnID(Trim(IsDBStrNull(drShow("ValueType"))), "ParameterID")
                        Else
                            chkNotDefaultValueType.Checked = False
                        End If

                    End If
                End If
            End With

            'retrieve exception entity
            pclsMXBRLLinkageNotes.gf_RetrieveExceptionCol(sFinCode, dgvCategory)
            ' This call and the one above reload the exception grids by key, whether or not the
            ' main row was found.
            pclsMXBRLLinkageCOA.gf_RetrieveExceptionRol(sFinCode, dgvItem)

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' On an exception the handler reports it and False is returned. Controls already
            ' filled keep their new values.
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region
End Class
