' Maintains SOCIE sub categories: a main row in M_SOCIE_SubCategory_Main (code, description, main
' category, default flag) plus detail rows in M_SOCIE_SubCategory_Detail that each link one
' level-four account. The gf_IntializeForm overloads bind the summary grid and main-category
' lookup and build the two-column account entry grid, and gf_DatagridLookupColumn narrows the
' account lookup by the selected main category's type. gf_RetrieveRecord loads one record into the
' controls. The public gf_Validate overloads check the input and guard default records before
' gf_SaveRecord writes the main row, an audit entry and the detail rows in one transaction. On
' update, the save first clears the old detail rows through gf_DeleteRecord with bDelete False, so
' that call joins the save's transaction.
Imports System.Data.SqlClient
Imports System.Text
Imports FMergeBusiness

''' <summary>
''' Inherits clsData, whose GroupId, LoginId and UserGroupId are read below to scope queries, stamp
''' saves and check permissions.
''' </summary>
Public Class clsSOCIESubCategory
    Inherits clsData
#Region "Initialization of Class Forms"

    Private clsCOA_LevelFour As New clsCOA_LevelFour

#End Region

#Region "Public Overrides Function"

    ''' <summary>
    ''' Delete Record (Not using in this application)
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Intialize Form here (Not using in this application)
    ''' </summary>
    ''' <returns>Boolean</returns>
    ''' <remarks>This function is use for intialize all contrls in form</remarks>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Retrieve Results in dataset
    ''' </summary>
    ''' <returns>Dataset</returns>
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    ''' <summary>
    ''' Save Record into database (Not in this form)
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Validate Data for textbox, combobox, datagridview, listview  (Not Using)
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region


#Region "Initialize Form"

    ''' <summary>
    ''' Intitialize Sub Category Form
    ''' </summary>
    ''' <param name="dgvSummary"></param>
    ''' <param name="cboMainCategory"></param>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboMainCategory As DrateTix.FMerge_LookUp) As Boolean

        ' Fills the summary grid with every sub category of the current group joined to its main
        ' category description, then gives the main-category lookup the pieces of its own query.
        Try
            '============ intialize datagrid

            Dim sQuery As String = "SELECT Fin_SOCIE_SubCategoryCode, A.Code, A.Description, A.Fin_SOCIE_MainCategoryCode, B.Description AS MainDesc " & _
                                   "FROM M_SOCIE_SubCategory_Main A WITH (NOLOCK) INNER JOIN M_SOCIE_MainCategory B WITH (NOLOCK) ON " & _
                                   "     A.Fin_SOCIE_MainCategoryCode = B.Fin_SOCIE_MainCategoryCode " & _
                                   "WHERE A.GroupCode = '" & GroupId & "' " & _
                                   "ORDER BY A.Code"
            Dim ds As DataSet = clsConnection.gf_ExecuteDataset(sQuery)

            With dgvSummary.dgvData
                ' The grid is bound to the table as returned, so the hidden key columns stay in
                ' each row's data even though they are not shown.
                .DataSource = ds.Tables(0)
                .Refresh()

                .Columns.Item("Fin_SOCIE_SubCategoryCode").Visible = False
                .Columns.Item("Fin_SOCIE_MainCategoryCode").Visible = False

                .Columns.Item("Code").HeaderText = "Sub Category Code"
                .Columns.Item("Code").Width = 100
                .Columns.Item("Description").HeaderText = "Sub Category"
                .Columns.Item("Description").Width = 200
              
                .Columns.Item("MainDesc").HeaderText = "Main Category"
                .Columns.Item("MainDesc").Width = 200

            End With

            '============ intialize main category combo
            With cboMainCategory
                .ConnectionString = clsConnection.strConnection
                ' Fin_SOCIE_CategoryType and Fin_SOCIE_MainCategoryCode are selected so that
                ' gf_DatagridLookupColumn and gf_SaveRecord can read them back from the chosen row
                ' through Text(columnName).
                .SetQuerry = "SELECT Fin_SOCIE_MainCategoryCode, Code, Description, Fin_SOCIE_CategoryType FROM M_SOCIE_MainCategory WITH (NOLOCK)"
                ' The where clause limits the lookup to main categories of the same group as the
                ' sub categories in the summary grid.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    Public Overloads Function gf_IntializeForm(ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            ' Clearing rows and columns first means repeated calls always leave exactly these two
            ' lookup columns.
            With dgvSubCategory
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Account Code"
                ' Both columns carry the Tag "Fin_COA_Code", which gf_DatagridLookupColumn passes
                ' to AddLookupData as the key field. The names COA_Code and Description are what
                ' validate, save and retrieve use to index cells.
                .Columns.Item(0).Tag = "Fin_COA_Code"
                .Columns.Item(0).Name = "COA_Code"
                ' Width comes from the header length, e.g. "Account Code" has 12 characters,
                ' giving 12 * 21 = 252.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 21
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Tag = "Fin_COA_Code"
                .Columns.Item(1).Name = "Description"
                ' "Description" has 11 characters, so this column is 11 * 30 = 330 wide.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 30

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try

    End Function

    ''' <summary>
    ''' Runs for a clicked entry-grid column and fills that column's lookup with level-four accounts
    ''' of the group. The list is narrowed by the type of the main category chosen in
    ''' cboMainCategory.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef cboMainCategory As DrateTix.FMerge_LookUp)
        Try
            Dim sWhereClause As String = "", sQuery As String = "", sColumn As String = ""
            Dim sCategoryType As String = "", sMainFin As String = ""

            ' Read from the lookup's selected row. If no main category is chosen, or its type
            ' matches none of the cases below, sWhereClause stays empty and every level-four
            ' account of the group is offered.
            sCategoryType = cboMainCategory.Text("Fin_SOCIE_CategoryType")

            '------------- get where clause by category type
            Select Case sCategoryType
                Case "128"
                    ' Type "128" restricts the list to accounts whose COA_Level_Code is 50–54, 57
                    ' or 58; the leading AND attaches it to the WHERE built at 166.
                    sWhereClause = " AND COA_Level_Code IN (50,51, 52, 53, 54, 57, 58)"

                Case "269"
                    sWhereClause = " AND COA_Level_Code IN (55,56)"

                Case "372"
                    sWhereClause = " AND COA_Level_Code IN (59)"

            End Select


            ' Only the two lookup columns created by the grid overload of gf_IntializeForm get a
            ' lookup; any other index skips straight to AddNumberBox.
            Select Case iClickColumn
                Case 0, 1
                    ' The join climbs from level four through levels three, two and one, so only
                    ' accounts with a complete chain up to level one are listed.
                    sQuery = "SELECT Fin_COA_Code, COA_Code As [Account], A.Description " & _
                             "FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                             "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                             "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                             "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "

                    ' Casting sorts codes numerically, e.g. 9 before 10, where a text sort would
                    ' put "10" before "9".
                    sMainFin = "WHERE A.GroupCode='" & clsData.GroupId & "' " & sWhereClause & " ORDER BY CAST(COA_Code as NUMERIC)"


                    ' The clicked column decides which lookup field is used: column 0 uses the
                    ' Account alias and column 1 uses Description.
                    If iClickColumn = 0 Then
                        sColumn = "Account"
                    Else
                        sColumn = "Description"
                    End If

                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns.Item(iClickColumn).Tag, clsConnection.strConnection, sQuery, sMainFin, sColumn, "", "ObreRix", "M_COA_LevelFour", True)


            End Select

            'Change column Type
            dgDetailEntry.AddNumberBox(False, 2, 0)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub

#End Region

#Region "Add Record"

    ''' <summary>
    ''' To validate sub category form before save
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="txtSubCategoryCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <param name="cboMainCategory"></param>
    ''' <param name="sFinSubCategoryCode"></param>
    ''' <param name="dgvSubCategory"></param>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef sFinSubCategoryCode As String, _
                                ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean

        ' Stops at the first failed check and leaves one ErrorProvider message on the offending
        ' control. The order is: empty code, empty description, empty main category, spaces in the
        ' code, spaces at either end of the description, code used by another sub category,
        ' description used by another sub category, then the account rows. sFinSubCategoryCode is
        ' empty for a new record and holds the key when editing, so the edited record is not
        ' counted as its own duplicate.
        Dim iCount As Integer, dtAccount As DataTable, iDuplicate As Integer, ds As DataSet

        Try
            '------------- clear error provider
            ErrorProvider.Clear()
            ' Assigning the function name sets the return value; every check that passes leaves it
            ' True.
            gf_Validate = True

            If txtSubCategoryCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("InvalidSubCatCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If


            If cboMainCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCategory, clsError.resourcesError.GetString("InvalidMainCatDesc"))
                gf_Validate = False
                Exit Function

            End If


            ' The code is checked untrimmed, so " AB" passes the empty check above but fails here.
            If txtSubCategoryCode.Text.Contains(" ") Then
                ErrorProvider.SetError(txtSubCategoryCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function

            End If


            'check begining and end character of description, if have space
            If txtDescription.Text.Trim <> "" Then
                'begining
                If txtDescription.Text.Substring(0, 1) = " " Then
                    ' The Trim check above guarantees the text is not empty, so Substring(0, 1)
                    ' and the last-character read below cannot go out of range.
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                'end
                If txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1) = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            '---------------- check code duplicate
            If gf_Validate(ErrorProvider, 0, txtSubCategoryCode, sFinSubCategoryCode) = False Then
                ' iType 0 compares against stored codes and iType 1 compares against stored
                ' descriptions.
                gf_Validate = False
                Exit Function
            End If
            '---------------- check description duplicate
            If gf_Validate(ErrorProvider, 1, txtDescription, sFinSubCategoryCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            '------------- valitate Acount by datagriview
            ds = New DataSet
            ' From here every grid row is checked before anything is reported, so each bad row
            ' gets its own cell error rather than stopping at the first.
            iDuplicate = 0

            ' dtAccount collects the accounts accepted so far, so a later row with the same
            ' account can be caught within the grid itself.
            dtAccount = New DataTable
            dtAccount.Columns.Add("Fin_COA_Code", GetType(String))

            With dgvSubCategory
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        Dim drAccount() As DataRow, StrSQLStock As String, drAccountAdd As DataRow

                        ' Errors from an earlier validation are cleared first, so rows that have
                        ' since been fixed lose their marks.
                        .Rows(iCount).Cells("COA_Code").ErrorText = ""


                        ' A row counts only if its COA_Code cell carries a Tag. Rows without one
                        ' are skipped, and gf_SaveRecord applies the same test, so they are never
                        ' saved either.
                        If clsExtended.IsDBStrNull(.Rows(iCount).Cells("COA_Code").Tag) = "" Then
                            'do nothing
                        Else

                            'check duplicate
                            drAccount = dtAccount.Select("Fin_COA_Code='" & .Rows(iCount).Cells("COA_Code").Tag & "'")

                            ' The account is not yet in this grid, so the database is checked for
                            ' another sub category of the same group that already links it.
                            If drAccount.Length = 0 Then
                                'check duplicate
                                StrSQLStock = "SELECT * FROM M_SOCIE_SubCategory_Main A WITH (NOLOCK) INNER JOIN M_SOCIE_SubCategory_Detail B WITH (NOLOCK) ON " & _
                                              "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode WHERE A.GroupCode = '" & clsData.GroupId & "' " & _
                                              "AND Fin_COA_Code = '" & .Rows(iCount).Cells("COA_Code").Tag & "'"

                                If sFinSubCategoryCode <> "" Then
                                    ' When editing, the record's own current links are excluded.
                                    ' For example, editing sub category 5 while keeping an account
                                    ' it already owns passes, but linking that account to a new
                                    ' sub category fails with DuplicateCOASOCIESub.
                                    StrSQLStock = StrSQLStock & " AND A.Fin_SOCIE_SubCategoryCode<> '" & sFinSubCategoryCode.Replace("'", "''") & "'"
                                End If

                                ds = clsConnection.gf_ExecuteDataset(StrSQLStock)

                                ' If the query returns no table, the row is neither accepted nor
                                ' flagged.
                                If ds.Tables.Count > 0 Then
                                    If ds.Tables(0).Rows.Count = 0 Then
                                        ' Only conflict-free accounts are remembered. If rows 1
                                        ' and 3 both tag the same account, row 3 is flagged with
                                        ' DuplicateCOA and iDuplicate becomes 1.
                                        drAccountAdd = dtAccount.NewRow
                                        drAccountAdd("Fin_COA_Code") = .Rows(iCount).Cells("COA_Code").Tag
                                        dtAccount.Rows.Add(drAccountAdd)
                                    Else
                                        .Rows(iCount).Cells("COA_Code").ErrorText = clsError.resourcesError.GetString("DuplicateCOASOCIESub")
                                        iDuplicate = iDuplicate + 1
                                    End If
                                End If
                            Else
                                .Rows(iCount).Cells("COA_Code").ErrorText = clsError.resourcesError.GetString("DuplicateCOA")
                                iDuplicate = iDuplicate + 1
                            End If
                        End If


                    Next

                End If
            End With


            ' Duplicates are reported before the empty check, so a grid whose only rows are
            ' duplicates shows FixErr rather than OneCOA.
            If iDuplicate > 0 Then
                ErrorProvider.SetError(dgvSubCategory, clsError.resourcesError.GetString("FixErr"))
                gf_Validate = False
                Exit Function
            End If

            ' At least one valid tagged account row is required; a grid with no tagged rows fails
            ' here.
            If dtAccount.Rows.Count = 0 Then
                ErrorProvider.SetError(dgvSubCategory, clsError.resourcesError.GetString("OneCOA"))
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            ' Any exception during validation makes the whole validation fail.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' To validate duplicate code
    ''' </summary>
    ''' <param name="ErrorProvider"></param>
    ''' <param name="iType"></param>
    ''' <param name="txtValidatedObj"></param>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, _
                              ByRef txtValidatedObj As DrateTix.FMerge_TextBox, ByRef sFinCode As String) As Boolean
        ' Looks for another sub category in the same group with the same trimmed code or
        ' description, with quotes doubled for the SQL literal. A match sets RedundantName or
        ' redundantDescription on the checked text box and returns False.
        Dim strSelect As String
        Dim ds As DataSet
        Dim str As String

        Try
            '------------- clear error provider
            ErrorProvider.Clear()

            ' It starts as True, so a query that finds no rows lets the caller continue.
            gf_Validate = True

            ds = New DataSet

            str = txtValidatedObj.Text.Trim
            str = str.Replace("'", "''")

            strSelect = "SELECT * FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "

            If iType = 0 Then
                strSelect = strSelect & "Code = '" & str & "'"
            Else
                strSelect = strSelect & "Description = '" & str & "'"
            End If


            If sFinCode <> "" Then
                ' Excludes the record being edited. For example, saving record 12 with its
                ' unchanged code finds only record 12, which is filtered out, so it passes.
                strSelect = strSelect & " AND Fin_SOCIE_SubCategoryCode<> '" & sFinCode.Replace("'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSelect)


            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sErrorType As String = ""

                            ' The resource key follows the same iType split as the query above.
                            If iType = 0 Then
                                sErrorType = "RedundantName"
                            Else
                                sErrorType = "redundantDescription"
                            End If

                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sErrorType))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If

            End With

            Return gf_Validate


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Check if this sub category code is defaul and level three or four
    ''' </summary>
    ''' <param name="sFinSubCategoryCode"></param>
    ''' <param name="chkIsDefault"></param>
    Public Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String, ByRef chkIsDefault As CheckBox) As Boolean

        ' Guards an existing record before it is edited or deleted. An empty key, meaning no
        ' record is loaded, returns False without a message. A default record shows
        ' SOCIEDefaultValRecord. A positive count from the stored procedure shows LevelThreeFour.
        Dim iCount As Integer

        Try
            gf_Validate = True

            If sFinSubCategoryCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            'this is default SOCIE subcategory, not allow to delete or edit
            If chkIsDefault.Checked = True Then
                gclsError.gf_ErrorHandler("SOCIEDefaultValRecord", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False
                Exit Function
            End If

            'level three and four no longer used in socie, just leave the coding too
            iCount = 0

            ' The private overload fills iCount through its ByRef parameter. A False return means
            ' that call itself failed, so no count check is made.
            If gf_Validate(sFinSubCategoryCode, iCount) = False Then Return False

            If iCount > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' To validate main category use at level three and four
    ''' </summary>
    ''' <param name="sFinSubCategoryCode"></param>
    ''' <param name="iCountValidated"></param>
    Private Overloads Function gf_Validate(ByRef sFinSubCategoryCode As String, _
                                 ByRef iCountValidated As Integer) As Boolean

        ' Asks Finproc_M_SOCIE_SubCategory_MainDeleteValidated for a count for this sub category
        ' in this group and hands it back through iCountValidated. The result is False only when
        ' the call throws.
        Dim dsValidated As DataSet
        Dim sParam1 As SqlParameter, sParam2 As SqlParameter, sParam3 As SqlParameter
        Dim sStoredProcedure As String

        Try
            gf_Validate = True

            dsValidated = New DataSet

            '-----------parameter
            sStoredProcedure = "Finproc_M_SOCIE_SubCategory_MainDeleteValidated"

            ' Both inputs are typed Int, so the string key must convert to an integer when the
            ' command runs; otherwise the exception is caught below.
            sParam1 = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
            sParam2 = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParam3 = New SqlParameter("@iCountValidated", SqlDbType.Int)

            sParam1.Value = sFinSubCategoryCode
            sParam2.Value = GroupId
            ' Only the count travels back, as an output parameter read after execution.
            sParam3.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoredProcedure, sParam1, sParam2, sParam3)
            ' The output value is converted to the caller's Integer. A null output would fail this
            ' conversion and be caught below.
            iCountValidated = sParam3.Value

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' To save sub category
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <param name="txtSubCategoryCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <param name="cboMainCategory"></param>
    ''' <param name="chkIsDefault"></param>
    ''' <param name="dgvSubCategory"></param>
    ''' <param name="sFormName"></param>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboMainCategory As DrateTix.FMerge_LookUp, ByRef chkIsDefault As CheckBox, _
                                  ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean

        ' Writes a sub category inside one transaction. For an edit, the old detail rows are
        ' cleared first. Then the audit entry is written, the insert or update procedure runs on
        ' the main row, one detail row is inserted per tagged account, and the transaction
        ' commits. Any failure rolls everything back. This method does not validate its input
        ' itself; the public gf_Validate does that.
        Dim sParam As SqlParameter, sParam1 As SqlParameter, sParam2 As SqlParameter, sParam3 As SqlParameter, sParam4 As SqlParameter
        Dim sCategoryCode As SqlParameter, sIsDefault As SqlParameter, sLoginID As SqlParameter
        Dim sStoredProcedure As String, sStoredProcedureDelete As String
        Dim sAction As String, sOtherInfo As String = "", sCategoryCodeAction As String = ""

        Try
            sAction = ""
            sCategoryCodeAction = ""
            sStoredProcedureDelete = ""

            gf_SaveRecord = True

            '----- save main
            sParam = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
            sParam1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            sCategoryCode = New SqlParameter("@Code", SqlDbType.NVarChar, 20)
            sParam2 = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sParam3 = New SqlParameter("@Fin_SOCIE_MainCategoryCode", SqlDbType.Int)
            sIsDefault = New SqlParameter("@IsDefault", SqlDbType.Bit)
            sLoginID = New SqlParameter("@LoginID", SqlDbType.Int)
            sParam4 = New SqlParameter("@Fin_SOCIE_SubCategoryReturn", SqlDbType.Int)

            ' The transaction is opened before any write, so the detail delete in gf_DeleteRecord
            ' and the audit insert are undone together with the main write on failure.
            clsConnection.gf_BeginTrans()


            ' An empty sFinCode means a new record.
            If sFinCode = "" Then
                sStoredProcedure = "Finproc_M_SOCIE_SubCategory_MainInsert"
                sParam4.Direction = ParameterDirection.Output
                sParam4.Value = ""

                ' The insert procedure receives 0 as the key. The new key comes back through
                ' @Fin_SOCIE_SubCategoryReturn and is copied into sParam after execution, so the
                ' detail inserts link to it.
                sParam.Value = 0

                sAction = "Insert"
            Else
                'update
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    ' gf_DeleteRecord was called with bDelete False, so it neither opens nor rolls
                    ' back a transaction; rolling back here is the caller's job.
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' Reads the code stored before this update so a rename can be written to the audit
                ' trail.
                sCategoryCodeAction = gf_RetrieveExistingCode(sFinCode)

                If sCategoryCodeAction <> txtSubCategoryCode.Text Then
                    ' For example, a stored "SC01" with "SC02" typed gives the text: Code has been
                    ' change from "SC01" to "SC02". When the two are equal, sCategoryCodeAction
                    ' keeps the old code itself. The comparison is exact, so case or
                    ' trailing-space changes also count as a rename.
                    sCategoryCodeAction = "Code has been change from """ & sCategoryCodeAction & """ to """ & txtSubCategoryCode.Text & """"
                End If

                sStoredProcedure = "Finproc_M_SOCIE_SubCategory_MainUpdate"
                sParam.Value = sFinCode
                sAction = "Update"
            End If


            sParam1.Value = GroupId
            sCategoryCode.Value = txtSubCategoryCode.Text
            sParam2.Value = txtDescription.Text
            ' The main category key comes from the lookup's selected row, which is why the lookup
            ' query selects Fin_SOCIE_MainCategoryCode.
            sParam3.Value = cboMainCategory.Text("Fin_SOCIE_MainCategoryCode")
            sIsDefault.Value = chkIsDefault.Checked
            sLoginID.Value = clsData.LoginId

            ' ----------- audit trial process
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCategoryCode.Value, "", "", "", "", sOtherInfo, "", "", "", sCategoryCodeAction, sAction, True, "") = False Then
                ' The audit is written before the main procedure. If it fails, the rollback also
                ' restores any detail rows already deleted for an update.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' The output parameter is passed only for an insert, the only case where a new key is
            ' expected back.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, sParam, sParam1, sCategoryCode, sParam2, sParam3, sIsDefault, sLoginID, IIf(sFinCode = "", sParam4, Nothing))

            If sFinCode = "" Then
                sParam.Value = sParam4.Value
            End If

            sStoredProcedure = "Finproc_M_SOCIE_SubCategory_DetailInsert"

            ' sParam2 is replaced by the account parameter, while sParam keeps the sub category
            ' key for every detail insert.
            sParam2 = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            With dgvSubCategory
                If .Rows.Count > 0 Then
                    For iCount As Integer = 0 To .Rows.Count - 1

                        ' Same skip rule as validation: rows without a Tag on COA_Code are not
                        ' written.
                        If clsExtended.IsDBStrNull(.Rows(iCount).Cells("COA_Code").Tag) = "" Then
                            'not save
                        Else
                            sParam2.Value = .Rows(iCount).Cells("COA_Code").Tag

                            ' One procedure call per tagged row. Duplicate accounts are rejected
                            ' only by gf_Validate, which must have run before this.
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, sParam, sParam2)

                        End If
                    Next
                End If
            End With

            ' Nothing is committed before this point, including the audit entry and the deleted
            ' detail rows.
            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gf_SaveRecord = False
            ' Undoes every write made since gf_BeginTrans at 537.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' To fetch back the existing code of the record when the user already update this record
    ''' </summary>
    ''' <param name="sFinCode"></param>
    Private Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        ' Returns the stored Code for a key within the current group. It returns an empty string
        ' when no row matches or when anything throws, without showing an error. gf_SaveRecord
        ' uses it to detect a rename, and gf_DeleteRecord uses it to name the deleted record in
        ' the audit.
        Dim ds As DataSet, str As String

        Try
            gf_RetrieveExistingCode = ""

            ds = New DataSet


            str = "SELECT Code FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_SOCIE_SubCategoryCode = '" & sFinCode.Replace("'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(str)

            With ds

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' A null Code cannot be converted to String, so it falls into the
                            ' catch and yields an empty string.
                            gf_RetrieveExistingCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If

            End With

        Catch ex As Exception
            gf_RetrieveExistingCode = ""
            Exit Function
        End Try

    End Function


#End Region

#Region "Delete Record"

    ''' <summary>
    ''' Delete record based on sub category code
    ''' </summary>
    ''' <param name="sFinSubCategoryCode"></param>
    Public Overloads Function gf_DeleteRecord(ByRef sFinSubCategoryCode As String, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        ' Has two modes. With bDelete True it deletes the whole record in its own transaction:
        ' detail rows, then an audit entry with the stored code, then the main row, then commit.
        ' With bDelete False it only removes the detail rows and leaves the transaction to the
        ' caller, which is how gf_SaveRecord uses it. An empty key returns True without doing
        ' anything.
        Dim sParam As SqlParameter
        Dim sStoredProcedure As String
        Dim sCodeAction As String = ""

        Try
            gf_DeleteRecord = True

            If sFinSubCategoryCode = "" Then
                Exit Function
            End If

            ' The transaction is begun only in full-delete mode; in save mode the caller's
            ' transaction is already open.
            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If

            sParam = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)


            sStoredProcedure = "Finproc_M_SOCIE_SubCategory_DetailDelete"

            sParam.Value = sFinSubCategoryCode

            ' Detail rows are removed first in both modes, so the main row is never deleted while
            ' detail rows still point to it.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, sParam)

            If bDelete = True Then
                ' The code must be read before the main row is deleted, since afterwards the
                ' lookup would find nothing.
                sCodeAction = gf_RetrieveExistingCode(sFinSubCategoryCode)
                ' ----------- audit trial process
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCodeAction, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    ' An audit failure also undoes the detail delete done above.
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If


                sStoredProcedure = "Finproc_M_SOCIE_SubCategory_MainDelete"

                ' The same key parameter object is reused for the main-row delete.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, sParam)
            End If

            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If

        Catch ex As Exception
            ' Rolls back only a transaction this method opened. In save mode it returns False, and
            ' gf_SaveRecord rolls back its own transaction.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If

            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

#End Region

#Region "Retrieve Record"

    ''' <summary>
    ''' To retrieve record from database based on sub cat code
    ''' </summary>
    ''' <param name="sFinSubCategoryCode"></param>
    ''' <param name="txtSubCategoryCode"></param>
    ''' <param name="txtDescription"></param>
    ''' <param name="cboMainCategory"></param>
    ''' <param name="chkIsDefault"></param>
    ''' <param name="dgvSubCategory"></param>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinSubCategoryCode As String, ByRef txtSubCategoryCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboMainCategory As DrateTix.FMerge_LookUp, _
                                      ByRef chkIsDefault As CheckBox, ByRef dgvSubCategory As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Loads one sub category. The main fields go into the text boxes, the main-category lookup
        ' and the default check box, and the linked accounts go into the entry grid. If no main
        ' row matches, those controls keep their old values, but the grid is still refilled from
        ' the detail query.
        Dim ds As DataSet, str As String
        Dim dgvRow As DataGridViewRow

        Try
            gf_RetrieveRecord = True
            ds = New DataSet


            str = "SELECT Code, Description, Fin_SOCIE_MainCategoryCode, IsDefault " & _
                  "FROM M_SOCIE_SubCategory_Main WITH (NOLOCK) " & _
                  "WHERE GroupCode = '" & GroupId & "' AND Fin_SOCIE_SubCategoryCode = '" & sFinSubCategoryCode.Replace("'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(str)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtSubCategoryCode.Text = clsExtended.IsDBStrNull(.Item("Code"))
                                txtDescription.Text = clsExtended.IsDBStrNull(.Item("Description"))
                                ' ReturnID is given the stored main category key and the column to
                                ' match it on, so the lookup shows that category.
                                cboMainCategory.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_SOCIE_MainCategoryCode")), "Fin_SOCIE_MainCategoryCode")
                                ' IsDefault is assigned directly; a null value would throw and be
                                ' reported by the catch below.
                                chkIsDefault.Checked = .Item("IsDefault")
                            End With
                        End If
                    End With

                End If

            End With


            ' The detail query filters only on the sub category key and joins level four to get
            ' each account's display code and description.
            str = "SELECT A.Fin_COA_Code, COA_Code, Description " & _
                  "FROM M_SOCIE_SubCategory_Detail A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                  "A.Fin_COA_Code = B.Fin_COA_Code " & _
                  "WHERE Fin_SOCIE_SubCategoryCode = '" & sFinSubCategoryCode.Replace("'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(str)

            ' The grid is cleared before filling, so the previous record's accounts never remain,
            ' even when this record has none.
            dgvSubCategory.Rows.Clear()

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The grid is enabled only when accounts are found; otherwise its
                            ' Enabled state is left as it was.
                            dgvSubCategory.Enabled = True
                            ' Adds as many empty rows as there are accounts, which are then filled
                            ' by index.
                            dgvSubCategory.Rows.Add(.Rows.Count)

                            For iCount As Integer = 0 To .Rows.Count - 1

                                dgvRow = dgvSubCategory.Rows(iCount)
                                With .Rows(iCount)
                                    dgvRow.Cells("COA_Code").Value = .Item("COA_Code")
                                    dgvRow.Cells("Description").Value = .Item("Description")
                                    ' The display code goes in Value, but the internal account key
                                    ' goes in Tag on both cells. The Tag is what gf_Validate and
                                    ' gf_SaveRecord read, so a loaded record saves back the same
                                    ' accounts.
                                    dgvRow.Cells("COA_Code").Tag = .Item("Fin_COA_Code")
                                    dgvRow.Cells("Description").Tag = .Item("Fin_COA_Code")
                                End With

                            Next

                            ' Leaves no row pre-selected after loading.
                            dgvSubCategory.ClearSelection()
                        End If
                    End With

                Else
                End If

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
            Exit Function
        End Try
    End Function

#End Region

#Region "Validate Access"

    ''' <summary>
    ''' To validate user access for save 
    ''' </summary>
    ''' <param name="blnIsSave"></param>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        ' Both branches check the same form name, "SOCIESetup", for the current user group. True
        ' asks about save permission and False asks about delete permission, and the clsData
        ' result is returned as it stands.
        Try
            Dim strFormName As String = ""

            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                strFormName = "SOCIESetup"
                Return clsData.gf_ValidateAllowSaveForm(strFormName, clsData.UserGroupId)
            Else
                strFormName = "SOCIESetup"
                Return clsData.gf_ValidateAllowDeleteForm(strFormName, clsData.UserGroupId)
            End If

        Catch ex As Exception
            ' A failed permission check is treated as no permission.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try

    End Function

#End Region

End Class
