' Maintains statement of changes in equity (SOCIE) templates: a header with code, description,
' group or entity, and main and sub category, plus four detail grids for OCI transactions, SOCIE
' transactions, prior-year adjustments and transfers. Initialisation binds a summary grid of the
' group's templates, sets the lookup queries and lays out the detail grid columns; retrieval then
' fills the header and every grid for one template. Validation runs in two public passes, header
' text first and then lookups and grid rows, each backed by a private database duplicate check.
' Saving runs in one transaction: an existing template first loses its detail rows, then come an
' audit row, the main insert or update procedure and one procedure call per filled grid row, with
' a rollback if any step reports failure. Every query is scoped to clsData.GroupId, and grid cells
' hold display text in Value and database keys in Tag.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended

''' <summary>
''' Works on the caller's form controls, which are passed in by reference, rather than holding form
''' state itself; the only instance state is the helper object used for transfer account checks.
''' </summary>
Public Class clsTrxSOCIEEntryTemplate
    Inherits FMergeBusiness.clsData

#Region "Declaration"
    ''' <summary>
    ''' Used only by the transfer-row validation, for its two chart-of-account checks on each debit
    ''' and credit pair.
    ''' </summary>
    Dim pclsTrxSOCIEEntry As New clsTrxSOCIEEntry
#End Region

    ''' <summary>
    ''' The parameterless overrides below have empty bodies, so each returns its type's default
    ''' (False or Nothing). The form's work is done by the overloads that take its controls.
    ''' </summary>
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
    ''' Sets up the whole entry form: the summary grid of existing templates, the three lookup
    ''' queries, and finally the four detail grids through the shorter overload.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                     ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef dgvTransfer As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            Dim strSQL As String
            Dim objDset As DataSet

            ' Lists the group's templates with their category names. The nested LEFT JOIN resolves
            ' A.SubGroupCode through M_Entity_Main to its M_Entity_Details description, and F
            ' resolves A.EntityCode. ISNULL shows '-' when a template has no group or no entity,
            ' so rows without either still appear.
            strSQL = "SELECT Fin_SOCIE_Template_Code, A.Fin_SOCIE_SubCategoryCode, B.Fin_SOCIE_MainCategoryCode, " & _
                    "       C.Description AS MainCatDescription, B.Description AS SubCatDescription, " & _
                    "       ISNULL(D.Description,'-') AS GroupName, ISNULL(F.Description,'-') AS EntityName, " & _
                    "SOCIE_Template_Code, A.Description " & _
                    "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                    "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                    "     INNER JOIN M_SOCIE_MainCategory C WITH (NOLOCK) ON B.Fin_SOCIE_MainCategoryCode = C.Fin_SOCIE_MainCategoryCode " & _
                    "     LEFT JOIN M_Entity_Details D WITH (NOLOCK) " & _
                    "LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON " & _
                    "     D.Fin_Entity_Main_Code = E.Fin_Entity_Main_Code ON A.SubGroupCode = E.Fin_Entity_Main_Code " & _
                    "     LEFT JOIN M_Entity_Main F WITH (NOLOCK) ON A.EntityCode = F.Fin_Entity_Main_Code " & _
                    "WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY SOCIE_Template_Code"

            ' The first table of the result is bound directly, so the column names used below must
            ' match the SELECT aliases exactly.
            objDset = gf_ExecuteDataset(strSQL)

            With dgvSummary.dgvData
                .DataSource = objDset.Tables(0)
                .Refresh()

                ' The three key columns stay in the bound table for later lookups but are hidden
                ' from the user.
                .Columns("Fin_SOCIE_Template_Code").Visible = False
                .Columns("Fin_SOCIE_SubCategoryCode").Visible = False
                .Columns("Fin_SOCIE_MainCategoryCode").Visible = False
                .Columns("GroupName").HeaderText = "Group"
                ' Widths are header length times a factor, for example "Group" is 5 characters
                ' times 20, giving 100, and "Main Category" is 13 times 10, giving 130.
                .Columns("GroupName").Width() = Len(.Columns("GroupName").HeaderText) * 20
                .Columns("EntityName").HeaderText = "Entity"
                .Columns("EntityName").Width() = Len(.Columns("EntityName").HeaderText) * 20
                .Columns("MainCatDescription").HeaderText = "Main Category"
                .Columns("MainCatDescription").Width() = Len(.Columns("MainCatDescription").HeaderText) * 10
                .Columns("SubCatDescription").HeaderText = "Sub Category"
                .Columns("SubCatDescription").Width() = Len(.Columns("SubCatDescription").HeaderText) * 20
                .Columns("SOCIE_Template_Code").HeaderText = "SOCIE Template Code"
                ' "SOCIE Template Code" is 19 characters times 5, giving 95.
                .Columns("SOCIE_Template_Code").Width() = Len(.Columns("SOCIE_Template_Code").HeaderText) * 5
                .Columns("Description").Width() = Len(.Columns("Description").HeaderText) * 15
            End With

            ' Each lookup receives the shared connection string and a query split into select,
            ' where and order parts. ReturnValue names the column shown as the lookup's text.
            With cboGroup
                .ConnectionString = strConnection

                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' Limits the group lookup to entities of the current group that are flagged
                ' IsGroup, and shows their detail description.
                .WhereClause = "WHERE M_Entity_Main.Group_Code='" & GroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy() = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' The entity lookup lists every entity of the current group, with no IsGroup filter,
            ' straight from M_Entity_Main.
            With cboEntity
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                .WhereClause = "Where Group_Code='" & GroupId & "'"
                .OrderBy() = "ORDER BY Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            ' Main categories are ordered by Code but display their Description.
            ' Fin_SOCIE_CategoryType is also selected alongside.
            With cboMainCat
                .ConnectionString = strConnection

                .SetQuerry = "SELECT Fin_SOCIE_MainCategoryCode, Code, Description, Fin_SOCIE_CategoryType " & _
                             "FROM M_SOCIE_MainCategory WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "'"
                .OrderBy() = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            ' Shares the grid layout with retrieval, which calls the same overload so a loaded
            ' template starts from freshly built columns.
            gf_IntializeForm(dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransfer)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the four detail grids from scratch. Lookup columns carry the database key column
    ''' name in their Tag, and every column after the first starts read-only with a beige
    ''' background; retrieval unlocks those cells per row once they hold values.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dgvTransferTop As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            With dgvOCITranx
                ' Rows are removed before the columns are cleared, so that each call, whether from
                ' the form setup or from retrieval, starts from an empty grid.
                If .RowCount > 0 Then .Rows.Clear()

                .Columns.Clear()

                'First Column
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "OCI Main Tranx"
                .Columns(0).Tag = "Fin_OtherCategoryCode"
                .Columns(0).Name = "OCIMain"
                ' "OCI Main Tranx" is 14 characters times 3, giving 42.
                .Columns(0).Width() = Len(.Columns(0).HeaderText) * 3
                'Second Column
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "OCI Sub Tranx"
                .Columns(1).Tag = "Fin_OtherSubCategoryCode"
                .Columns(1).Name = "OCISub"
                ' The sub column is the widest, at 13 characters times 36, giving 468. It stays
                ' locked until a main transaction is present in the row.
                .Columns(1).Width() = Len(.Columns(1).HeaderText) * 36
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                'thrid Column
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' Amount columns use the number box column type and share the name "Amount" across
                ' the grids, which validation and save rely on.
                .Columns(2).HeaderText = "Gain/(Loss)"
                .Columns(2).Name = "Amount"
                .Columns(2).Width() = Len(.Columns(2).HeaderText) * 12
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

            End With

            With dgvSOCIETranx
                If .RowCount > 0 Then .Rows.Clear()

                .Columns.Clear()

                'First Column
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' In this grid the first column picks a section and keys on ParameterID.
                ' Validation and save treat a row as filled only when this cell's Tag is set.
                .Columns(0).HeaderText = "Section"
                .Columns(0).Tag = "ParameterID"
                .Columns(0).Name = "Type"
                .Columns(0).Width() = Len(.Columns(0).HeaderText) * 9
                'Second Column
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "SOCIE Main Tranx"
                .Columns(1).Tag = "Fin_SOCIE_Tranx_Main_Code"
                .Columns(1).Name = "SOCIEMain"
                ' "SOCIE Main Tranx" is 16 characters times 21, giving 336. The main and sub
                ' columns are both locked here, unlike the other grids where only the sub column
                ' starts locked.
                .Columns(1).Width() = Len(.Columns(1).HeaderText) * 21
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                'thrid Column
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "SOCIE Sub Tranx"
                .Columns(2).Tag = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns(2).Name = "SOCIESub"
                .Columns(2).Width() = Len(.Columns(2).HeaderText) * 21
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                'Fourth Column
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "(Dr)/Cr"
                .Columns(3).Name = "Amount"
                .Columns(3).Width() = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

            End With

            With dgvPYAdj
                If .RowCount > 0 Then .Rows.Clear()

                .Columns.Clear()

                'First Column
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' In the prior-year adjustment grid the main transaction column is the row's
                ' filled marker, and its Tag is checked by both validation and save.
                .Columns(0).HeaderText = "Main Transaction"
                .Columns(0).Tag = "Fin_SOCIE_Tranx_Main_Code"
                .Columns(0).Name = "SOCIEMain"
                .Columns(0).Width() = Len(.Columns(0).HeaderText) * 21
                'Second Column
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Transaction"
                .Columns(1).Tag = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns(1).Name = "SOCIESub"
                .Columns(1).Width() = Len(.Columns(1).HeaderText) * 21
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                'thrid Column
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' "(Debit)/Credit" is 14 characters times 12, giving 168.
                .Columns(2).HeaderText = "(Debit)/Credit"
                .Columns(2).Name = "Amount"
                .Columns(2).Width() = Len(.Columns(2).HeaderText) * 12
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                'Fourth Column
                .Columns.Insert(3, New DataGridViewCheckBoxColumn)
                ' The checkbox value is passed unchanged to the @IncludeInBF bit parameter on
                ' save. "Included in Bal b/f" is 19 characters times 5, giving 95.
                .Columns(3).HeaderText = "Included in Bal b/f"
                .Columns(3).Name = "IncludeBF"
                .Columns(3).Width() = Len(.Columns(3).HeaderText) * 5
                .Columns(3).ReadOnly = True

                '5th Column
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' This column is hidden but still written on save and filled on retrieval, so its
                ' name "BFAmount" must stay as is.
                .Columns(4).HeaderText = "Balance BF"
                .Columns(4).Name = "BFAmount"
                .Columns(4).Width() = Len(.Columns(4).HeaderText) * 12
                .Columns(4).Visible = False
            End With


            With dgvTransferTop
                If .RowCount > 0 Then .Rows.Clear()

                .Columns.Clear()

                'First Column
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' The transfer grid has separate debit and credit account lookup columns, both
                ' keyed on Fin_COA_Code through their Tag. Save sends these Tags as the debit and
                ' credit account codes.
                .Columns(0).HeaderText = "Main Transaction"
                .Columns(0).Tag = "Fin_SOCIE_Tranx_Main_Code"
                .Columns(0).Name = "SOCIEMain"
                .Columns(0).Width() = Len(.Columns(0).HeaderText) * 15
                'Second Column
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Sub Transaction"
                .Columns(1).Tag = "Fin_SOCIE_Tranx_Sub_Code"
                .Columns(1).Name = "SOCIESub"
                .Columns(1).Width() = Len(.Columns(1).HeaderText) * 21
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige
                'thrid Column
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                ' "Dr Acc Desc" is 11 characters times 15, giving 165; the credit column matches
                ' it.
                .Columns(2).HeaderText = "Dr Acc Desc"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Name = "DrCOA"
                .Columns(2).Width() = Len(.Columns(2).HeaderText) * 15
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
                'Fourth Column
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Cr Acc Desc"
                .Columns(3).Tag = "Fin_COA_Code"
                .Columns(3).Name = "CrCOA"
                .Columns(3).Width() = Len(.Columns(3).HeaderText) * 15
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige
                '5rd Column
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' "Amount" is 6 characters times 12, giving 72.
                .Columns(4).HeaderText = "Amount"
                .Columns(4).Name = "Amount"
                .Columns(4).Width() = Len(.Columns(4).HeaderText) * 12
                .Columns(4).ReadOnly = True
                .Columns(4).DefaultCellStyle.BackColor = Color.Beige
            End With
            ' True is set only after all four grids are built. Any exception goes to the shared
            ' error handler and leaves the result False.
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' First validation pass, for the header text boxes. Each check stops at its first failure with
    ''' one ErrorProvider message, then code and description are checked for duplicates in the
    ''' database. sFinTemplateCode is empty for a new template and holds the key of the record being
    ''' edited.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                            ByRef txtCode As DrateTix.FMerge_TextBox, _
                            ByRef txtDescription As DrateTix.FMerge_TextBox, _
                            ByRef sFinTemplateCode As String) As Boolean
        Dim strTemp As String
        Try
            'Clear Error Handler Control
            ErrorProvider.Clear()
            gf_Validate = True

            ' Uses Trim, so a code made only of spaces counts as empty here, while " AB" passes
            ' and is then caught by the space check below.
            If txtCode.Text.Trim() = "" Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("InvalidCashFlowTemplateCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim() = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' The untrimmed text is tested, so any space in the code is rejected. For example "AB
            ' C" or "AB " fails with CodeWithSpace.
            strTemp = txtCode.Text

            If strTemp.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim() <> "" Then
                ' Checks the raw first character. For example " Cash" passes the empty check above
                ' but fails here with SpaceInFrontDesc.
                strTemp = txtDescription.Text.Substring(0, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Checks the last character of the untrimmed text, so "Cash " fails with
                ' SpaceAtBackDesc.
                strTemp = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If strTemp = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Type 0 checks the code for duplicates and type 1 checks the description. The private
            ' overload clears the ErrorProvider first, which does no harm here because every
            ' earlier failure has already returned.
            If Not gf_Validate(ErrorProvider, txtCode, 0, sFinTemplateCode) Then
                gf_Validate = False
                Exit Function
            End If

            If Not gf_Validate(ErrorProvider, txtDescription, 1, sFinTemplateCode) Then
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Looks for another template in the same group whose code (type 0) or description (type 1)
    ''' equals the text box value. The value has its single quotes doubled before it is embedded in
    ''' the query text.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObj As DrateTix.FMerge_TextBox, ByRef iType As Integer, ByRef sFinTemplateCode As String) As Boolean
        Dim strSQL As String
        Dim strTemp As String
        Dim objDset As DataSet

        Try

            ErrorProvider.Clear()

            gf_Validate = True

            strSQL = ""

            strTemp = txtObj.Text.Replace("'", "''")

            'Code
            Select Case iType
                ' Reuses strSQL to hold the column name, which is then spliced into the full query
                ' on the next step.
                Case 0
                    strSQL = "SOCIE_Template_Code"
                Case 1
                    strSQL = "Description"
            End Select

            strSQL = "SELECT * FROM Trx_SOCIE_Template_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & strSQL & " = '" & strTemp & "'"


            ' When editing, the record being edited is left out of the match. For example,
            ' resaving template key 7 with its own unchanged code "T1" finds no other row and
            ' passes.
            If sFinTemplateCode <> "" Then
                strSQL &= " AND Fin_SOCIE_Template_Code <> '" & pf_SqlLiteral(sFinTemplateCode) & "'"
            End If
            objDset = gf_ExecuteDataset(strSQL)

            With objDset
                ' Any returned row means the value is already taken. The error text is chosen by
                ' the same type number, and the message goes on the text box that was checked.
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        strSQL = ""
                        Select Case iType
                            Case 0
                                strSQL = resourcesError.GetString("InvalidSOCIETemplateCodeUsed")
                            Case 1
                                strSQL = resourcesError.GetString("InvalidDescriptionUsed")
                        End Select

                        ErrorProvider.SetError(txtObj, strSQL)
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Second validation pass, for the lookups and the detail grids. Grids are checked in a fixed
    ''' order (OCI, SOCIE, prior-year adjustments, transfer); the first grid with errors gets a
    ''' SolveErr message, its tab is selected, and later grids are left unchecked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef tabSOCIE As TabControl, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef dgvTransfer As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef sFinTemplateCode As String) As Boolean
        Dim i, iCount As Integer
        Dim sTemp1, sTemp2, sTemp3, sTemp4 As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' At least one of group or entity must be chosen. Both may be set, and the error is
            ' always placed on the group lookup.
            If cboGroup.Text.Trim() = "" And cboEntity.Text.Trim() = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            If cboMainCat.Text.Trim() = "" Then
                ErrorProvider.SetError(cboMainCat, resourcesError.GetString("InvalidMainCatDesc"))
                gf_Validate = False
                Exit Function
            End If

            If cboSubCat.Text.Trim() = "" Then
                ErrorProvider.SetError(cboSubCat, resourcesError.GetString("InvalidCFSubCat"))
                gf_Validate = False
                Exit Function
            End If

            ' Rejects a second template for the same group, entity and sub-category combination in
            ' this group, leaving out the record being edited.
            If Not gf_Validate(ErrorProvider, cboGroup, cboEntity, cboMainCat, cboSubCat, sFinTemplateCode) Then
                gf_Validate = False
                Exit Function
            End If


            'Validate Detail Info
            'OCI Tranx
            iCount = 0
            ' The error count is reset before each grid. Each row's error text is cleared before
            ' it is rechecked, so messages from an earlier attempt do not remain once the row is
            ' fixed.
            With dgvOCITranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("OCISub").ErrorText = ""
                        ' A row counts as filled only when its main lookup Tag holds a key. Such a
                        ' row must also have sub-category text; empty rows are skipped and are
                        ' also left out by save.
                        If IsDBStrNull(.Rows(i).Cells("OCIMain").Tag) <> "" Then

                            If IsDBStrNull(.Rows(i).Cells("OCISub").Value) = "" Then
                                .Rows(i).Cells("OCISub").ErrorText = resourcesError.GetString("InvalidOCISubTranx")
                                iCount += 1
                            End If

                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ErrorProvider.SetError(dgvOCITranx, resourcesError.GetString("SolveErr"))
                ' Brings the failing grid into view. The tab page names must match the pages on
                ' the form.
                tabSOCIE.SelectTab("tabpOCITranx")
                gf_Validate = False
                Exit Function
            End If

            'SOCIE Tranx
            iCount = 0
            With dgvSOCIETranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("SOCIEMain").ErrorText = ""
                        .Rows(i).Cells("SOCIESub").ErrorText = ""

                        ' For SOCIE rows the section cell's Tag marks the row as filled. Both the
                        ' main and sub transaction must then be present, and a row missing both
                        ' adds 2 to the count.
                        If IsDBStrNull(.Rows(i).Cells("Type").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Value) = "" Then
                                .Rows(i).Cells("SOCIEMain").ErrorText = resourcesError.GetString("InvalidMainTranxDesc")
                                iCount += 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Value) = "" Then
                                .Rows(i).Cells("SOCIESub").ErrorText = resourcesError.GetString("InvalidSOCIESubTranx")
                                iCount += 1
                            End If
                        End If

                    Next
                End If
            End With

            If iCount <> 0 Then
                ErrorProvider.SetError(dgvSOCIETranx, resourcesError.GetString("SolveErr"))
                tabSOCIE.SelectTab("tabpSOCIETranx")
                gf_Validate = False
                Exit Function
            End If

            'PY Adj
            iCount = 0
            With dgvPYAdj
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("SOCIESub").ErrorText = ""
                        ' Prior-year adjustment rows are keyed on the main transaction Tag and
                        ' need only a sub transaction here; the amount and the brought-forward
                        ' fields are not checked.
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then

                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Value) = "" Then
                                .Rows(i).Cells("SOCIESub").ErrorText = resourcesError.GetString("InvalidSOCIESubTranx")
                                iCount += 1
                            End If

                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ErrorProvider.SetError(dgvPYAdj, resourcesError.GetString("SolveErr"))
                tabSOCIE.SelectTab("tabpPYAdj")
                gf_Validate = False
                Exit Function
            End If

            'Transfer
            iCount = 0
            With dgvTransfer
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("SOCIEMain").ErrorText = ""
                        .Rows(i).Cells("SOCIESub").ErrorText = ""
                        .Rows(i).Cells("DrCOA").ErrorText = ""
                        .Rows(i).Cells("CrCOA").ErrorText = ""
                        .Rows(i).Cells("Amount").ErrorText = ""

                        ' A filled transfer row needs a sub transaction and both accounts, and its
                        ' amount must not be negative. Each missing item adds one to the count, so
                        ' a row missing all three adds 3.
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Value) = "" Then
                                .Rows(i).Cells("SOCIESub").ErrorText = resourcesError.GetString("InvalidSOCIESubTranx")
                                iCount += 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("DrCOA").Value) = "" Then
                                .Rows(i).Cells("DrCOA").ErrorText = resourcesError.GetString("NoAccDesc")
                                iCount += 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("CrCOA").Value) = "" Then
                                .Rows(i).Cells("CrCOA").ErrorText = resourcesError.GetString("NoAccDesc")
                                iCount += 1
                            End If


                            ' The account pair checks run only when both account cells have text.
                            ' They use the Tags, which hold the chart-of-account codes.
                            If IsDBStrNull(.Rows(i).Cells("DrCOA").Value) <> "" And IsDBStrNull(.Rows(i).Cells("CrCOA").Value) <> "" Then
                                sTemp1 = .Rows(i).Cells("DrCOA").Tag
                                sTemp2 = .Rows(i).Cells("CrCOA").Tag

                                ' If this check fails, both account cells get the
                                ' DrCodeCrCodeSOCIESubCatSame message.
                                If Not pclsTrxSOCIEEntry.gf_ValidatedCOALevelSOCIESubCat(sTemp1, sTemp2) Then
                                    sTemp3 = resourcesError.GetString("DrCodeCrCodeSOCIESubCatSame")
                                    .Rows(i).Cells("DrCOA").ErrorText = sTemp3
                                    .Rows(i).Cells("CrCOA").ErrorText = sTemp3
                                    iCount += 1
                                End If

                                ' The second check also takes the header's sub-category code. If
                                ' both checks fail, this message overwrites the first on both
                                ' cells, but the count goes up twice.
                                If Not pclsTrxSOCIEEntry.gf_ValidatedCOALevelDrCrWithinSOCIESubCat(sTemp1, sTemp2, cboSubCat.Text("Fin_SOCIE_SubCategoryCode")) Then
                                    sTemp4 = resourcesError.GetString("DrCrCodeSubCatEqualSOCIESubCat")

                                    .Rows(i).Cells("DrCOA").ErrorText = sTemp4
                                    .Rows(i).Cells("CrCOA").ErrorText = sTemp4
                                    iCount += 1
                                End If
                            End If

                            ' Zero is accepted and only a value below zero is rejected; for
                            ' example -5 gives PositiveAmtOnly.
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) < 0 Then
                                .Rows(i).Cells("Amount").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                iCount += 1
                            End If
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ErrorProvider.SetError(dgvTransfer, resourcesError.GetString("SolveErr"))
                tabSOCIE.SelectTab("tabpTransfer")
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Duplicate check on the header combination. A missing group or entity is compared as "0"
    ''' against ISNULL(column,0), so templates saved without one match each other.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                  ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                  ByRef sFinTemplateCode As String) As Boolean
        Dim strSQL As String
        Dim objDset As DataSet
        Dim iSubGroupCode, iEntityCode As String

        Try
            gf_Validate = True

            ' Defaults used when a lookup is blank. For example, with group blank and entity key
            ' 12, the query looks for SubGroupCode null or 0, EntityCode 12, and the chosen
            ' sub-category.
            iSubGroupCode = "0"
            iEntityCode = "0"

            'Check Group
            If cboGroup.Text.Trim() <> "" Then
                iSubGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
            End If

            If cboEntity.Text.Trim() <> "" Then
                iEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            ' All three keys go through pf_SqlLiteral, which doubles any single quotes before they
            ' are placed in the query text.
            strSQL = "SELECT * FROM Trx_SOCIE_Template_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                     "ISNULL(SubGroupCode,0) = '" & pf_SqlLiteral(iSubGroupCode) & "' AND " & _
                     "      ISNULL(EntityCode,0) = '" & pf_SqlLiteral(iEntityCode) & "' AND " & _
                     "      Fin_SOCIE_SubCategoryCode = '" & pf_SqlLiteral(cboSubCat.Text("Fin_SOCIE_SubCategoryCode")) & "'"

            If sFinTemplateCode <> "" Then
                strSQL &= " AND Fin_SOCIE_Template_Code <> '" & pf_SqlLiteral(sFinTemplateCode) & "'"
            End If

            objDset = gf_ExecuteDataset(strSQL)

            With objDset
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    ' A duplicate marks all four lookups with the same message, because the clash
                    ' lies in their combination and not in any one field.
                    If RespectiveTB.Rows.Count > 0 Then
                        ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboMainCat, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboSubCat, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Saves the header and all four grids in one transaction. An empty sFinTemplateCode inserts a
    ''' new template; otherwise the template is updated and its detail rows are replaced. Validation
    ''' is expected to have run first, because rows are saved without any further checks.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinTemplateCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                  ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef dgvTransfer As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean

        Dim sProcedure As String
        Dim sParamTemplateCode, sParamGroupCode, sParamSubGroupCode, sParamEntityCode As System.Data.SqlClient.SqlParameter
        Dim sParamSubCatCode As System.Data.SqlClient.SqlParameter
        Dim sParamDescription, sParamLoginId As System.Data.SqlClient.SqlParameter
        Dim sParamReturnCode As System.Data.SqlClient.SqlParameter
        Dim strMode, strOldData, strCode As String

        Try
            strMode = ""
            strCode = ""
            strOldData = ""

            'Initialize variable
            sParamTemplateCode = New System.Data.SqlClient.SqlParameter("@SOCIE_Template_Code", SqlDbType.NVarChar, 20)
            ' The group and login parameters are typed Int and take GroupId and LoginId directly.
            ' The code and description parameters have fixed sizes of 20 and 100.
            sParamGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sParamSubGroupCode = New System.Data.SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sParamEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar)
            sParamSubCatCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.NVarChar)
            sParamDescription = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sParamLoginId = New System.Data.SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            sParamReturnCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_CodeReturn", SqlDbType.Int)

            'Begin Tranx
            gf_BeginTrans()

            ' Insert mode: the procedure returns the new template key through the output
            ' parameter, and the detail saves below then use that key.
            If sFinTemplateCode = "" Then
                'Insert
                sProcedure = "Finproc_Trx_SOCIE_Template_MainInsert"
                sParamReturnCode.Value = 0
                sParamReturnCode.Direction = ParameterDirection.Output
                sParamReturnCode.Value = 0
                strMode = "Insert"
            Else
                'Get Old Code
                strOldData = gf_RetrieveRecord(sFinTemplateCode)

                ' The audit note is written only when the code text changed. For example, old "T1"
                ' and new "T2" give: Code has been change from "T1" to "T2".
                If strOldData <> txtCode.Text Then
                    strCode = "Code has been change from """ & strOldData & """ to """ & txtCode.Text & """"
                End If

                'Update
                sProcedure = "Finproc_Trx_SOCIE_Template_MainUpdate"

                'Delete Detail first
                sParamReturnCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
                ' In update mode the return parameter is replaced by an input parameter carrying
                ' the existing key. Its Value is then the key passed to every detail save below.
                sParamReturnCode.Value = sFinTemplateCode

                ' With bAll False the delete removes only the detail rows and does not open or
                ' commit its own transaction, so it joins this one. A failure rolls back the whole
                ' save.
                If Not gf_DeleteRecord(sFinTemplateCode, False, sFormName) Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strMode = "Update"
            End If

            ' The header values are read from the controls only now. The group and entity keys
            ' come from the lookups' Text indexer with the column name.
            sParamTemplateCode.Value = txtCode.Text
            sParamGroupCode.Value = GroupId
            sParamSubGroupCode.Value = cboGroup.Text("FIn_Entity_Main_Code")
            sParamEntityCode.Value = cboEntity.Text("FIn_Entity_Main_Code")
            sParamSubCatCode.Value = cboSubCat.Text("Fin_SOCIE_SubCategoryCode")
            sParamDescription.Value = txtDescription.Text
            sParamLoginId.Value = LoginId

            ' The audit row is written inside the transaction before the main procedure, so a
            ' later failure also rolls back the audit entry. It records the template code, the
            ' change note and the mode.
            If Not gf_AuditTrialInsert(sFormName _
                            , "" _
                            , "" _
                            , "" _
                            , sParamTemplateCode.Value _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , strCode _
                            , strMode _
                            , True _
                            , "") Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If


            ' Runs the insert or update procedure chosen above with all eight parameters. Nothing
            ' here checks a result; failures surface as exceptions caught below.
            gf_ExecuteStoredProcedure(True,
                                             CommandType.StoredProcedure, sProcedure, _
                                             sParamTemplateCode, _
                                             sParamGroupCode, _
                                             sParamSubGroupCode, _
                                             sParamEntityCode, _
                                             sParamSubCatCode, _
                                             sParamDescription, _
                                             sParamLoginId, _
                                             sParamReturnCode)

            ' Each detail helper catches its own exceptions and returns False, so this method must
            ' roll back explicitly whenever a helper fails.
            If Not pf_SaveOCITranx(sParamReturnCode.Value, dgvOCITranx) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveSOCIETranx(sParamReturnCode.Value, dgvSOCIETranx) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SavePYAdj(sParamReturnCode.Value, dgvPYAdj) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            'Save Transfer Top
            If Not pf_SaveSOCIETransfer(sParamReturnCode.Value, dgvTransfer) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            'Commit Tranx 
            gf_CommitTrans()

            ' True is returned only after the commit.
            gf_SaveRecord = True
        Catch ex As Exception
            ' Any exception rolls back before being reported, so partial header or detail writes
            ' are not kept.
            gf_SaveRecord = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one OCI row per filled grid row under the given template key. The three parameter
    ''' objects are created once and their values are overwritten for each row.
    ''' </summary>
    Private Function pf_SaveOCITranx(ByRef sFinCode As String, ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim sParamFinCode, sParamOCISubCode As System.Data.SqlClient.SqlParameter
        Dim sParamAmount As System.Data.SqlClient.SqlParameter
        Dim i As Integer

        Try
            pf_SaveOCITranx = True

            sProcedure = "Finproc_Trx_SOCIE_Template_OCITranxInsert"

            sParamFinCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            sParamOCISubCode = New System.Data.SqlClient.SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            sParamAmount = New System.Data.SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvOCITranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        ' Uses the same filled-row rule as validation. The saved key is the
                        ' sub-category Tag, and the main category Tag is used only as the marker.
                        If IsDBStrNull(.Rows(i).Cells("OCIMain").Tag) <> "" Then
                            sParamFinCode.Value = sFinCode
                            sParamOCISubCode.Value = .Rows(i).Cells("OCISub").Tag
                            sParamAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            gf_ExecuteStoredProcedure(True,
                                CommandType.StoredProcedure, sProcedure, _
                                sParamFinCode, sParamOCISubCode, sParamAmount)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveOCITranx = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts one SOCIE transaction row per filled grid row. Only the sub transaction key and the
    ''' amount are stored; the section and main transaction keys act only as markers or display.
    ''' </summary>
    Private Function pf_SaveSOCIETranx(ByRef sFinCode As String, ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim sParamFinCode, sParamSOCIESubCode As System.Data.SqlClient.SqlParameter
        Dim sParamAmount As System.Data.SqlClient.SqlParameter
        Dim i As Integer

        Try
            pf_SaveSOCIETranx = True

            sProcedure = "Finproc_Trx_SOCIE_Template_SOCIETranxInsert"

            sParamFinCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            sParamSOCIESubCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            sParamAmount = New System.Data.SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvSOCIETranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        ' The section Tag decides whether a row is saved, matching the SOCIE grid
                        ' validation.
                        If IsDBStrNull(.Rows(i).Cells("Type").Tag) <> "" Then
                            sParamFinCode.Value = sFinCode
                            sParamSOCIESubCode.Value = .Rows(i).Cells("SOCIESub").Tag
                            sParamAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            gf_ExecuteStoredProcedure(True,
                                CommandType.StoredProcedure, sProcedure, _
                                sParamFinCode, sParamSOCIESubCode, sParamAmount)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveSOCIETranx = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each filled prior-year adjustment row with its amount, its
    ''' included-in-brought-forward flag and the hidden brought-forward amount.
    ''' </summary>
    Private Function pf_SavePYAdj(ByRef sFinCode As String, ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim sParamFinCode, sParamSOCIESubCode As System.Data.SqlClient.SqlParameter
        Dim sParamAmount, sParamBFAmount As System.Data.SqlClient.SqlParameter
        Dim sParamIncludedInBF As System.Data.SqlClient.SqlParameter
        Dim i As Integer

        Try
            pf_SavePYAdj = True

            sProcedure = "Finproc_Trx_SOCIE_Template_PYAdjInsert"

            sParamFinCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            sParamSOCIESubCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            sParamAmount = New System.Data.SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)
            sParamIncludedInBF = New System.Data.SqlClient.SqlParameter("@IncludeInBF", SqlDbType.Bit)
            sParamBFAmount = New System.Data.SqlClient.SqlParameter("@BFAmount", SqlDbType.Decimal)


            With dgvPYAdj
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        ' The main transaction Tag marks the row. The sub Tag is the stored key.
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            sParamFinCode.Value = sFinCode
                            sParamSOCIESubCode.Value = .Rows(i).Cells("SOCIESub").Tag
                            sParamAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)
                            ' The checkbox value is passed unchanged to the Bit parameter, unlike
                            ' the amounts, which go through IsDBNumberNull.
                            sParamIncludedInBF.Value = .Rows(i).Cells("IncludeBF").Value
                            sParamBFAmount.Value = IsDBNumberNull(.Rows(i).Cells("BFAmount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, sParamFinCode, _
                                sParamSOCIESubCode, sParamAmount, sParamIncludedInBF, sParamBFAmount)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SavePYAdj = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Inserts each filled transfer row with its sub transaction, its debit and credit account
    ''' codes, and its amount.
    ''' </summary>
    Private Function pf_SaveSOCIETransfer(ByRef sFinCode As String, ByRef dgvTransferTop As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sProcedure As String
        Dim sParamFinCode, sParamSOCIESubCode As System.Data.SqlClient.SqlParameter
        Dim sParamDRAccCode, sParamCRAccCode As System.Data.SqlClient.SqlParameter
        Dim sParamAmount As System.Data.SqlClient.SqlParameter
        Dim i As Integer

        Try
            pf_SaveSOCIETransfer = True

            sProcedure = "Finproc_Trx_SOCIE_Template_TransferInsert"

            sParamFinCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            sParamSOCIESubCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            sParamDRAccCode = New System.Data.SqlClient.SqlParameter("@Fin_DR_COA_Code", SqlDbType.Int)
            sParamCRAccCode = New System.Data.SqlClient.SqlParameter("@Fin_CR_COA_Code ", SqlDbType.Int)
            sParamAmount = New System.Data.SqlClient.SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvTransferTop
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1

                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            sParamFinCode.Value = sFinCode
                            sParamSOCIESubCode.Value = .Rows(i).Cells("SOCIESub").Tag
                            ' The account keys come from the cell Tags set by the lookup or by
                            ' retrieval; the visible Value holds only the description.
                            sParamDRAccCode.Value = .Rows(i).Cells("DrCOA").Tag
                            sParamCRAccCode.Value = .Rows(i).Cells("CrCOA").Tag
                            sParamAmount.Value = IsDBNumberNull(.Rows(i).Cells("Amount").Value)

                            gf_ExecuteStoredProcedure(True,
                                CommandType.StoredProcedure, sProcedure, _
                                sParamFinCode, sParamSOCIESubCode, sParamDRAccCode, sParamCRAccCode, sParamAmount)

                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            pf_SaveSOCIETransfer = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the user-facing SOCIE_Template_Code for an internal template key within the current
    ''' group. The result is "" when the key is not found, and also on any exception, because the
    ''' catch does not call the error handler.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim strSQL As String = ""
        Dim objDSet As New DataSet

        Try
            gf_RetrieveRecord = ""

            ' Save uses this value for the old code in its change note, and delete uses it for the
            ' audit entry.
            strSQL = "SELECT SOCIE_Template_Code FROM Trx_SOCIE_Template_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_SOCIE_Template_Code = '" & pf_SqlLiteral(sFinCode) & "'"

            objDSet = gf_ExecuteDataset(strSQL)

            With objDSet
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    If RespectiveTB.Rows.Count > 0 Then

                        gf_RetrieveRecord = RespectiveTB.Rows(0).Item("SOCIE_Template_Code")

                    End If
                    RespectiveTB = Nothing
                End If
            End With

        Catch ex As Exception
            gf_RetrieveRecord = ""

        End Try
    End Function

    ''' <summary>
    ''' Deletes a template's detail rows, and with bAll True also deletes its main row in its own
    ''' transaction. With bAll False it only clears the details inside the caller's transaction, as
    ''' save does before rewriting them.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinTemplateCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim strOldData As String = ""
        Dim sParamTemplateCode As System.Data.SqlClient.SqlParameter
        Dim sProcedure As String

        Try
            ' An empty key exits before anything runs, and the result stays at its default of
            ' False.
            If sFinTemplateCode = "" Then
                Exit Function
            End If

            ' The transaction is opened here only for a full delete; for a partial delete the
            ' caller owns the transaction.
            If bAll = True Then
                gf_BeginTrans()
            End If

            sParamTemplateCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)

            'Delete Detail First
            sProcedure = "Finproc_Trx_SOCIE_Template_DetailsDelete"
            sParamTemplateCode.Value = sFinTemplateCode

            ' Detail rows are removed first, so the main row has no dependants left when it is
            ' deleted below.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, sParamTemplateCode)

            If bAll = True Then

                ' The code is read after the details are gone but before the main row is deleted,
                ' so it is still there to put in the audit entry.
                strOldData = gf_RetrieveRecord(sFinTemplateCode)

                If Not gf_AuditTrialInsert(sFormName _
                            , "" _
                            , "" _
                            , "" _
                            , strOldData _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "" _
                            , "Delete" _
                            , True _
                            , "") Then
                    gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                ' The same key parameter object is reused for the main delete; its value is still
                ' the template key.
                sProcedure = "Finproc_Trx_SOCIE_Template_MainDelete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcedure, sParamTemplateCode)
            End If


            If bAll = True Then
                gf_CommitTrans()
            End If

            gf_DeleteRecord = True
        Catch ex As Exception
            ' A rollback happens only when this method opened the transaction. For a partial
            ' delete the caller sees False and rolls back itself.
            If bAll = True Then
                gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads one template into the form: header fields, then the four grids, each refilled from its
    ''' own query. Grid cells receive description text in Value and keys in Tag, and the cells that
    ''' layout had locked are unlocked.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, _
                                      ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                      ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                      ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef dgvTransfer As DrateTix.FMerge_DataGridViewEntry _
                                      ) As Boolean

        Dim strSQL As String
        Dim objDSet As New DataSet
        Dim i As Integer

        Try
            ' The join to the sub-category table supplies the main category code, which the header
            ' row does not store directly.
            strSQL = "SELECT SOCIE_Template_Code, SubGroupCode, EntityCode, A.Fin_SOCIE_SubCategoryCode, A.Description, Fin_SOCIE_MainCategoryCode " & _
                        "FROM Trx_SOCIE_Template_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                        "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                        "WHERE A.GroupCode = '" & GroupId & "' AND Fin_SOCIE_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "'"

            objDSet = gf_ExecuteDataset(strSQL)

            With objDSet
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    If RespectiveTB.Rows.Count > 0 Then
                        With RespectiveTB.Rows(0)
                            txtCode.Text = .Item("SOCIE_Template_Code")
                            txtDescription.Text = .Item("Description")

                            ' Sets each lookup's selection from a stored key and the name of the
                            ' key column. IsDBStrNull turns a null group or entity into a string
                            ' before the call.
                            cboGroup.ReturnID(IsDBStrNull(.Item("SubGroupCode")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(IsDBStrNull(.Item("EntityCode")), "Fin_Entity_Main_Code")

                            cboMainCat.ReturnID(IsDBStrNull(.Item("Fin_SOCIE_MainCategoryCode")), "Fin_SOCIE_MainCategoryCode")
                            cboSubCat.ReturnID(IsDBStrNull(.Item("Fin_SOCIE_SubCategoryCode")), "Fin_SOCIE_SubCategoryCode")
                        End With
                    End If
                    RespectiveTB = Nothing
                End If
            End With

            ' Rebuilds the grid columns before filling them, which also removes any rows left from
            ' an earlier template.
            gf_IntializeForm(dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransfer)

            'Retrieve OCI Tranx
            strSQL = "SELECT C.Fin_OtherCategoryCode, C.Description AS OCIMain, " & _
                                "B.Fin_OtherSubCategoryCode, B.Description AS OCISub, Amount " & _
                                "FROM Trx_SOCIE_Template_OCITranx A WITH (NOLOCK) " & _
                                "INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                                "     A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode " & _
                                "     INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON B.Fin_OtherCategoryCode = C.Fin_OtherCategoryCode " & _
                                "WHERE Fin_SOCIE_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "'"

            objDSet.Dispose()

            ' OCI rows are joined to their sub-category and category so that both the descriptions
            ' and the keys can go into the grid.
            objDSet = gf_NewExecuteDataset(strSQL)

            dgvOCITranx.Rows.Clear()

            With objDSet
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    If RespectiveTB.Rows.Count > 0 Then

                        ' Adds all rows at once and then fills them by index, so row i of the grid
                        ' matches row i of the table.
                        dgvOCITranx.Rows.Add(RespectiveTB.Rows.Count)

                        For i = 0 To RespectiveTB.Rows.Count - 1
                            With dgvOCITranx.Rows(i)
                                .Cells("OCIMain").Value = RespectiveTB.Rows(i).Item("OCIMain")
                                .Cells("OCIMain").Tag = RespectiveTB.Rows(i).Item("Fin_OtherCategoryCode")
                                .Cells("OCISub").Value = RespectiveTB.Rows(i).Item("OCISub")
                                .Cells("OCISub").Tag = RespectiveTB.Rows(i).Item("Fin_OtherSubCategoryCode")
                                ' Loaded rows already have a main category, so the sub and amount
                                ' cells are unlocked and turned white, undoing the column defaults
                                ' set by the layout.
                                .Cells("OCISub").Style.BackColor = Color.White
                                .Cells("OCISub").ReadOnly = False
                                ' Amounts are formatted for display through
                                ' clsExtended.FormatNumber. Validation and save read them back
                                ' through IsDBNumberNull.
                                .Cells("Amount").Value = clsExtended.FormatNumber(RespectiveTB.Rows(i).Item("Amount"), False)
                                .Cells("Amount").Style.BackColor = Color.White
                                .Cells("Amount").ReadOnly = False
                            End With

                        Next
                    End If

                    RespectiveTB = Nothing
                End If
            End With

            'Retrieve SOCIE Tranx
            strSQL = "SELECT ParameterID, D.Description AS Type, C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, " & _
                     "       B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, Amount " & _
                     "FROM Trx_SOCIE_Template_SOCIETranx A WITH (NOLOCK) " & _
                     "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                     "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                     "     INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                     "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.Fin_SOCIE_TranxType_Code = D.ParameterID " & _
                     "WHERE Fin_SOCIE_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "' AND ParameterType = 'SOCIE_Tranx_Type'"

            objDSet.Dispose()

            ' The SOCIE query joins the system parameter table filtered to the SOCIE_Tranx_Type
            ' parameter type, which supplies the section text and the ParameterID stored in the
            ' section Tag.
            objDSet = gf_ExecuteDataset(strSQL)

            dgvSOCIETranx.Rows.Clear()

            With objDSet
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    If RespectiveTB.Rows.Count > 0 Then

                        dgvSOCIETranx.Rows.Add(RespectiveTB.Rows.Count)

                        Dim row As DataGridViewRow

                        For i = 0 To RespectiveTB.Rows.Count - 1
                            row = dgvSOCIETranx.Rows(i)

                            row.Cells("Type").Value = RespectiveTB.Rows(i).Item("Type")
                            ' The section Tag is the filled marker that validation and save check,
                            ' so it must be set for every loaded row.
                            row.Cells("Type").Tag = RespectiveTB.Rows(i).Item("ParameterID")
                            row.Cells("SOCIEMain").Value = RespectiveTB.Rows(i).Item("SOCIETranxMain")
                            row.Cells("SOCIEMain").Tag = RespectiveTB.Rows(i).Item("Fin_SOCIE_Tranx_Main_Code")
                            row.Cells("SOCIEMain").Style.BackColor = Color.White
                            row.Cells("SOCIEMain").ReadOnly = False
                            row.Cells("SOCIESub").Value = RespectiveTB.Rows(i).Item("SOCIETranxSub")
                            row.Cells("SOCIESub").Tag = RespectiveTB.Rows(i).Item("Fin_SOCIE_Tranx_Sub_Code")
                            row.Cells("SOCIESub").Style.BackColor = Color.White
                            row.Cells("SOCIESub").ReadOnly = False
                            row.Cells("Amount").Value = clsExtended.FormatNumber(RespectiveTB.Rows(i).Item("Amount"), False)
                            row.Cells("Amount").Style.BackColor = Color.White
                            row.Cells("Amount").ReadOnly = False

                        Next
                    End If

                    RespectiveTB = Nothing
                End If
            End With

            'Retrieve PY Adj
            strSQL = "SELECT C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, " & _
                     "       Amount, IncludeInBF, BFAmount " & _
                     "FROM Trx_SOCIE_Template_PYAdj A WITH (NOLOCK) " & _
                     "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                     "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                     "     INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                     "WHERE Fin_SOCIE_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "'"

            objDSet.Dispose()

            ' Prior-year adjustment rows also bring back the flag and the brought-forward amount
            ' used by the extra columns.
            objDSet = gf_NewExecuteDataset(strSQL)

            dgvPYAdj.Rows.Clear()

            With objDSet
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    If RespectiveTB.Rows.Count > 0 Then

                        dgvPYAdj.Rows.Add(RespectiveTB.Rows.Count)

                        Dim row As DataGridViewRow

                        For i = 0 To RespectiveTB.Rows.Count - 1
                            With RespectiveTB.Rows(i)
                                row = dgvPYAdj.Rows(i)

                                ' The main transaction cell keeps its grid default state. Only the
                                ' sub, amount and checkbox cells are unlocked.
                                row.Cells("SOCIEMain").Value = .Item("SOCIETranxMain")
                                row.Cells("SOCIEMain").Tag = .Item("Fin_SOCIE_Tranx_Main_Code")
                                row.Cells("SOCIESub").Value = .Item("SOCIETranxSub")
                                row.Cells("SOCIESub").Tag = .Item("Fin_SOCIE_Tranx_Sub_Code")
                                row.Cells("SOCIESub").Style.BackColor = Color.White
                                row.Cells("SOCIESub").ReadOnly = False
                                row.Cells("Amount").Value = clsExtended.FormatNumber(.Item("Amount"), False)
                                row.Cells("Amount").Style.BackColor = Color.White
                                row.Cells("Amount").ReadOnly = False

                                ' The stored bit goes straight into the checkbox cell, and the
                                ' cell is unlocked because its column was created read-only.
                                row.Cells("IncludeBF").Value = .Item("IncludeInBF")
                                row.Cells("IncludeBF").ReadOnly = False

                                ' The brought-forward amount is loaded into the hidden column so
                                ' that a resave writes it back unchanged.
                                row.Cells("BFAmount").Value = clsExtended.FormatNumber(.Item("BFAmount"), False)
                            End With
                        Next
                    End If

                    RespectiveTB = Nothing
                End If
            End With


            '   Retrieve Transfer Tophat
            strSQL = "SELECT C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, " & _
                       "       Fin_DR_COA_Code, D.Description AS DrCOA, Fin_CR_COA_Code, E.Description AS CrCOA, Amount " & _
                       "FROM Trx_SOCIE_Template_Transfer A WITH (NOLOCK) " & _
                       "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                       "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                       "     INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                       "     INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON Fin_DR_COA_Code = D.Fin_COA_Code " & _
                       "     INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON Fin_CR_COA_Code = E.Fin_COA_Code " & _
                       "WHERE Fin_SOCIE_Template_Code = '" & pf_SqlLiteral(sFinTemplateCode) & "'"

            objDSet.Dispose()

            ' Both account joins are inner joins to M_COA_LevelFour, so the debit and credit codes
            ' are each resolved to their descriptions.
            objDSet = gf_ExecuteDataset(strSQL)

            dgvTransfer.Rows.Clear()

            With objDSet
                If .Tables.Count > 0 Then
                    Dim RespectiveTB As DataTable = .Tables(0)
                    If RespectiveTB.Rows.Count > 0 Then

                        dgvTransfer.Rows.Add(RespectiveTB.Rows.Count)

                        Dim row As DataGridViewRow

                        For i = 0 To RespectiveTB.Rows.Count - 1
                            With RespectiveTB.Rows(i)
                                row = dgvTransfer.Rows(i)

                                row.Cells("SOCIEMain").Value = .Item("SOCIETranxMain")
                                row.Cells("SOCIEMain").Tag = .Item("Fin_SOCIE_Tranx_Main_Code")
                                row.Cells("SOCIESub").Value = .Item("SOCIETranxSub")
                                row.Cells("SOCIESub").Tag = .Item("Fin_SOCIE_Tranx_Sub_Code")
                                row.Cells("SOCIESub").Style.BackColor = Color.White
                                row.Cells("SOCIESub").ReadOnly = False
                                ' The account description goes in Value and the code in Tag, which
                                ' are the cells that transfer validation and save read.
                                row.Cells("DrCOA").Value = .Item("DrCOA")
                                row.Cells("DrCOA").Tag = .Item("Fin_DR_COA_Code")
                                row.Cells("DrCOA").Style.BackColor = Color.White
                                row.Cells("DrCOA").ReadOnly = False
                                row.Cells("CrCOA").Value = .Item("CrCOA")
                                row.Cells("CrCOA").Tag = .Item("Fin_CR_COA_Code")
                                row.Cells("CrCOA").Style.BackColor = Color.White
                                row.Cells("CrCOA").ReadOnly = False
                                row.Cells("Amount").Value = clsExtended.FormatNumber(.Item("Amount"), False)
                                row.Cells("Amount").Style.BackColor = Color.White
                                row.Cells("Amount").ReadOnly = False

                            End With
                        Next
                    End If

                    RespectiveTB = Nothing
                End If
            End With

            ' True is returned only when every section loaded. An exception part way through
            ' leaves the grids filled up to that point.
            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the current user group's permission for the given form code: save permission when
    ''' blnIsSave is True, delete permission otherwise. Errors go to the handler with False as its
    ''' second argument, and the result is False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sCode, clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sCode, clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's permission to run processing on the given form code, and returns
    ''' False on any exception.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sCode, clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks before deletion whether a template may be removed. An empty key fails at once;
    ''' otherwise a count above zero shows the LevelThreeFour message and returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinTemplateCode As String) As Boolean
        Dim iCountValidated As Integer

        Try
            gf_Validate = True

            If sFinTemplateCode = "" Then
                gf_Validate = False
                Exit Function
            End If

            iCountValidated = 0

            ' A failure of the database call itself returns False straight away, without showing
            ' the count message.
            If gf_Validate(sFinTemplateCode, iCountValidated) = False Then Return False

            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Calls the delete-validation procedure with the template key and group, and returns the count
    ''' it reports through the output parameter.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef sFinTemplateCode As String, ByRef iCountValidated As Integer) As Boolean
        Dim sProcedure As String
        Dim sParamTemplateCode, sGroupCode As System.Data.SqlClient.SqlParameter
        Dim sParamCountValidated As System.Data.SqlClient.SqlParameter

        Try
            gf_Validate = True
            sProcedure = "Finproc_Trx_SOCIE_Template_DeleteValidated"

            sParamTemplateCode = New System.Data.SqlClient.SqlParameter("@Fin_SOCIE_Template_Code", SqlDbType.Int)
            sGroupCode = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sParamCountValidated = New System.Data.SqlClient.SqlParameter("@iCountValidated", SqlDbType.Int)

            sParamTemplateCode.Value = sFinTemplateCode
            sGroupCode.Value = clsData.GroupId
            ' Only the count parameter is an output. The key and group are plain inputs.
            sParamCountValidated.Direction = ParameterDirection.Output

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedure, sParamTemplateCode, sGroupCode, sParamCountValidated)

            ' The output value is read back only after the procedure has run.
            iCountValidated = sParamCountValidated.Value
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so that the value can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function pf_SqlLiteral(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

End Class
