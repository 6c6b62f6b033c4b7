' Maintains industry main groups for the current company. Each group is a row in
' M_IndustryMainGroup_Main holding a code and a description, and its rows in
' M_IndustryMainGroup_Details link it to industry subgroups in M_IndustryGroup_Main. The
' form-facing overloads follow one flow: gf_IntializeForm fills the summary grid and builds the
' tick-box subgroup grid through RetrieveIndustries, gf_RetrieveRecord reloads a chosen group and
' rebuilds that grid in edit mode, and gf_Validate checks the entries. gf_SaveRecord or
' gf_DeleteRecord then writes an audit-trail entry before changing the database. Most queries are
' scoped by gCompanyCode. The "Select" and "Fin_IndustryGroupCode" grid columns that
' RetrieveIndustries creates are what validation and saving read back, so the grid must be built
' before either runs.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Business logic for the industry main group form. Grids and text boxes are passed in by the
''' caller, and the class reads and writes them directly.
''' </summary>
Public Class clsIndustyMainGroup
    Inherits clsData
    '2010/06/23 - Validate user access rights when executing the business class methods

    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so they return the type's default (False or
    ''' Nothing). The overloads below, which take the form's controls, do the real work.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function


#Region "clsIndustyMainGroup Methods - Function"
    'clsIndustyMainGroup gf_IntializeForm - Initializes the form function
    'clsIndustyMainGroup gf_DeleteRecord - Deletes the respective unit measure record
    'clsIndustyMainGroup gf_RetrieveRecord - Retrieve the record from the database
    'clsIndustyMainGroup gf_SaveRecord - Saves/Updates the record in the database
    'clsIndustyMainGroup gf_Validate - Validate the mandatories
#End Region

    ''' <summary>
    ''' Binds every main group of the current company to the summary grid, then rebuilds the
    ''' subgroup grid in "New" mode. Any error is passed to gclsError, and the result variable is
    ''' never assigned.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef txtIndustryGroupCode As DrateTix.FMerge_TextBox) As Boolean
        'purpose: (Used on frmIndustryMainGroup) Intialize the form , summary grid, and single assignment datagrid
        'parameters: dgvSummary - summary grid
        '            dgvSelectIndustry - for single assignment
        'returns: True - if successful, False - otherwise
        'date created: 2006/09/15
        'date of modification: 2006/09/15 - version 1
        '                      2006/10/18 - version 2 - set the max length of Organization code textbox

        Dim dtsResult As DataSet
        Dim prmParam(0) As SqlParameter
        Dim strQuery As String
        Try
            ' The company code is the only filter the select procedure receives, so the summary
            ' lists only groups of gCompanyCode.
            prmParam(0) = New SqlParameter("@GroupCode", SqlDbType.Int)

            ' Limits the code box to MaxLenIndustryGrpCode so typed codes stay within the length
            ' the save path accepts.
            txtIndustryGroupCode.MaxLength = MaxLenIndustryGrpCode

            strQuery = "Finproc_M_IndustryMainGroupSelect"

            prmParam(0).Value = gCompanyCode

            dtsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strQuery, prmParam)

            ' The grid is bound to the first result table. The column lookups below assume the
            ' procedure returns Fin_IndustryMainGroupCode and IndustryMainGroupCode, and they
            ' throw if either column is absent.
            dgvSummary.dgvData.DataSource = dtsResult.Tables(0)
            dgvSummary.dgvData.Refresh()

            ' The internal key stays hidden but remains bound, so the form can still read a
            ' selected row's key for retrieve, save and delete.
            dgvSummary.dgvData.Columns("Fin_IndustryMainGroupCode").Visible = False

            dgvSummary.dgvData.Columns("IndustryMainGroupCode").HeaderText = "Industry Group Code"
            dgvSummary.dgvData.Columns("IndustryMainGroupCode").Width = 170

            ' "New" mode lists only subgroups not yet assigned to any main group of the company,
            ' which suits a fresh entry.
            Call RetrieveIndustries(dgvSelectIndustry, "New")

            ' RetrieveIndustries already sets these flags; setting them again keeps the tick
            ' column editable and the description locked.
            dgvSelectIndustry.ReadOnly = False
            dgvSelectIndustry.Columns("Description").ReadOnly = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes one main group after logging it to the audit trail. An empty key leaves the function
    ''' without assigning a result, so it returns False. An audit failure returns False before
    ''' anything is deleted.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        'purpose: (Used on frmIndustryMainGroup) Deletes the record in the database based on the ID given
        'parameters: sFinCode - code to delete
        '            sFormName - form name
        'returns: True - if form can delete successfully , False - otherwise(error on creating audit trail or unsuccesful in inserting / updating record in the database
        'date created: 2006/09/15
        'date of modification: 2006/10/25 - comment out rowversion

        Dim strCode As String
        Dim prmDeleteRecord(1) As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmFinCode As SqlParameter
        Dim strQuery As String
        Dim strResult As String
        Try
            ' With no key there is nothing to delete. Exiting here also skips the lookup and the
            ' audit entry.
            If sFinCode = "" Then
                Exit Function
            End If
            strResult = ""
            prmCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinCode = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.Int)

            strQuery = "Finproc_M_IndustryMainGroupDelete"
            prmCode.Value = gCompanyCode
            prmFinCode.Value = sFinCode

            ' The readable group code must be fetched before the delete runs, because the row is
            ' gone afterwards. The audit entry records the code rather than the internal key.
            strResult = gf_RetrieveRecord(sFinCode)

            ' The audit entry is written first. If it fails, the delete is never issued, so no
            ' record disappears without a log.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", strResult, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                Return False
            End If

            prmDeleteRecord(0) = prmCode
            prmDeleteRecord(1) = prmFinCode

            ' The procedure receives the company code and the key in that array order.
            ' gf_DeleteRecord is set to True only if this call returns without an exception.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQuery, prmDeleteRecord)
            gf_DeleteRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Private helper for the save and delete paths that returns the trimmed IndustryMainGroupCode
    ''' for a key within the current company. It returns an empty string when no row matches or when
    ''' any error occurs, because errors are swallowed here rather than reported.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        'purpose: (Used on gf_DeleteRecord) Retrieve the record from the database
        'parameters: sFinCoe - code to retrieve
        'returns: string - industry main group code
        'date created: 2006/09/15
        'date of modification: 2006/09/15 - version 1

        Dim strResult As String
        Dim dtsResult As DataSet
        Dim strQuery As String
        Dim prmParam(1) As SqlParameter
        Try
            strResult = ""
            dtsResult = New DataSet

            prmParam(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmParam(0).Value = gCompanyCode
            prmParam(1) = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.NVarChar)
            ' A Nothing key is sent as an empty string, so the query runs with a value and simply
            ' matches no row.
            prmParam(1).Value = If(sFinCode, "")

            strQuery = "SELECT IndustryMainGroupCode FROM M_IndustryMainGroup_Main WITH (NOLOCK) " & _
            "WHERE GroupCode = @GroupCode AND Fin_IndustryMainGroupCode = @Fin_IndustryMainGroupCode"
            ' This is an inline text query, so the parameter names in the array must match the @
            ' names in the WHERE clause.
            dtsResult = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, prmParam)

            With dtsResult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read, and Trim strips padding. For example, a
                            ' stored "IND01   " comes back as "IND01", so the comparison in
                            ' gf_SaveRecord sees no change.
                            strResult = Trim(.Rows(0).Item("IndustryMainGroupCode"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any failure, such as a missing column or a null value that Trim cannot take, yields
            ' "". gf_SaveRecord would then treat the code as changed from "".
            strResult = ""
        End Try
        Return strResult
    End Function

    ''' <summary>
    ''' Inserts or updates the main row, then rebuilds its detail links. An empty sFinCode means
    ''' insert; otherwise it is an update of that key. The audit entry comes first, then the main
    ''' procedure, then all existing detail rows for the key are deleted, and then one detail row is
    ''' inserted for each ticked grid row. This keeps the stored links equal to the current ticks.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, ByRef sFormName As String) As Boolean
        'purpose: (Used on frmIndustryMainGroup) Saves the record in the database
        'parameters: dgvSelectIndustry - delete from selection
        '            sFinCode - code to retrieve
        '            sCode - group code
        '            sDesc - description
        '            sFormName - form name
        'returns: True - if form can save successfully , False - otherwise(error on creating audit trail or unsuccesful in inserting / updating record in the database
        'date created: 2006/09/15
        'date of modification: 2006/10/23 - logic validation change
        '                      2006/10/24 - distinct division name validation
        '                      2010/10/07 - initialized sAction

        Dim prmSaveRecord(5) As SqlParameter
        Dim prmFinCode As SqlParameter
        Dim prmCode As SqlParameter
        Dim prmIndustryGroupCode As SqlParameter
        Dim prmDescription As SqlParameter
        Dim prmEns As SqlParameter
        Dim prmFinIndustryGroupCode As SqlParameter
        Dim prmLoginId As SqlParameter
        Dim strQuery As String
        Dim sAction As String = ""
        Dim sOldChange As String = ""
        Dim strResult As String = ""

        Try
            prmFinCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmFinIndustryGroupCode = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.Int)
            prmIndustryGroupCode = New SqlParameter("@IndustryMainGroupCode", SqlDbType.NVarChar, 20)
            prmDescription = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            ' This parameter has two roles. On insert it is an output that receives the new key.
            ' On update it carries the existing key into the update procedure as an input.
            prmEns = New SqlParameter("@Fin_IndustryGroupCodeReturn", SqlDbType.Int)
            prmCode = New SqlParameter("@IndustryGroupCode", SqlDbType.Int)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            ' For an insert, the key parameter is sent as 0 and the action logged is "Insert". The
            ' real key only becomes known through the output parameter after the procedure runs.
            If sFinCode = "" Then
                strQuery = "Finproc_M_IndustryMainGroup_MainInsert"
                prmEns.Direction = ParameterDirection.Output
                prmEns.Value = ""
                prmFinIndustryGroupCode.Value = 0
                sAction = "Insert"
            Else
                ' For an update, the stored code is compared with the new one to describe a rename
                ' in the audit trail. For example, stored "IND01" and new "IND02" give: Industry
                ' group code has been change from "IND01" to "IND02".
                strResult = gf_RetrieveRecord(sFinCode)
                If strResult <> sCode Then
                    sOldChange = "Industry group code has been change from """ & strResult & """ to """ & sCode & """"
                End If
                ' The update path never assigns prmFinIndustryGroupCode, so the update procedure
                ' identifies the row through @Fin_IndustryGroupCodeReturn, which holds sFinCode.
                strQuery = "Finproc_M_IndustryMainGroup_MainUpdate"
                prmEns.Value = sFinCode
                sAction = "Update"
            End If

            prmFinCode.Value = gCompanyCode
            prmIndustryGroupCode.Value = sCode
            prmDescription.Value = sDesc
            prmLoginId.Value = gLoginId

            ' The audit entry uses the new code, the rename text and the action. A False result
            ' aborts before any write, so no save happens without a log.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", prmIndustryGroupCode.Value, "", "", "", "", "", "", "", "", sOldChange, sAction, False, "") = False Then
                Return False
            End If

            ' The same six parameters serve both procedures, so both must accept exactly these
            ' names.
            prmSaveRecord(0) = prmFinIndustryGroupCode
            prmSaveRecord(1) = prmFinCode
            prmSaveRecord(2) = prmIndustryGroupCode
            prmSaveRecord(3) = prmDescription
            prmSaveRecord(4) = prmLoginId
            prmSaveRecord(5) = prmEns

            Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQuery, prmSaveRecord)

            Dim strDelete As String
            Dim prmDelete(0) As SqlParameter
            prmDelete(0) = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.NVarChar)
            ' The detail key is the output value after an insert and sFinCode after an update. IIf
            ' evaluates both branches, but both are plain values here.
            prmDelete(0).Value = Convert.ToString(IIf(sFinCode = "", prmEns.Value, sFinCode))
            strDelete = "DELETE FROM M_IndustryMainGroup_Details WHERE Fin_IndustryMainGroupCode=@Fin_IndustryMainGroupCode"
            clsConnection.gf_ExecuteStoredProcedure(CommandType.Text, strDelete, prmDelete)

            ' prmEns holds the new key after an insert and sFinCode on update, so it is preferred
            ' as the parent key. sFinCode is the fallback when prmEns is empty.
            If Not prmEns.Value = Nothing Then
                prmFinIndustryGroupCode.Value = prmEns.Value
            Else
                prmFinIndustryGroupCode.Value = sFinCode
            End If

            strQuery = "Finproc_M_IndustryMainGroup_DetailsInsert"

            ' Each ticked row adds one detail link between the parent key and that row's hidden
            ' Fin_IndustryGroupCode. Rows that were never ticked fail the comparison and are
            ' skipped.
            For i% = 0 To dgvSelectIndustry.Rows.Count - 1
                If dgvSelectIndustry.Rows(i).Cells("Select").Value = True Then
                    prmCode.Value = dgvSelectIndustry.Rows(i).Cells("Fin_IndustryGroupCode").Value

                    Dim prmChild(1) As SqlParameter

                    prmChild(0) = prmFinIndustryGroupCode
                    prmChild(1) = prmCode

                    Call clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strQuery, prmChild)
                End If
            Next
            ' True is set only after the main write and every detail insert finish without an
            ' exception. A failure partway leaves whatever writes already ran in place.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Two modes share this overload. "Main" returns the group's main row for the company. Any
    ''' other sType first rebuilds the subgroup grid in "Edit" mode, then returns the group's detail
    ''' rows. Errors are reported and Nothing is returned.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sFinCode As String, ByRef sType As String) As DataSet
        'purpose: (Used on frmIndustryMainGroup) Retrieve the record from the database
        'parameters: sFinCode - code to retrieve
        'returns: Dataset - record from the database
        'date created: 2006/09/15
        'date of modification: 2006/09/15 - version 1

        Dim strQuery As String

        Try
            ' The sType comparison is exact and case-sensitive, so only "Main" takes the first
            ' branch.
            If sType = "Main" Then
                Dim prmMain(1) As SqlParameter
                prmMain(0) = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.NVarChar)
                prmMain(0).Value = If(sFinCode, "")
                prmMain(1) = New SqlParameter("@GroupCode", SqlDbType.Int)
                prmMain(1).Value = gCompanyCode
                strQuery = "SELECT * FROM M_IndustryMainGroup_Main WITH (NOLOCK) " & _
                   "WHERE Fin_IndustryMainGroupCode = @Fin_IndustryMainGroupCode AND GroupCode = @GroupCode"
                gf_RetrieveRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, prmMain)
            Else
                ' The grid is rebuilt before the details are fetched. "Edit" mode also lists the
                ' subgroups this group already owns, so the returned detail rows can be matched
                ' against it.
                RetrieveIndustries(dgvSelectIndustry, "Edit", sFinCode)
                Dim prmDetails(0) As SqlParameter
                prmDetails(0) = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.NVarChar)
                prmDetails(0).Value = If(sFinCode, "")
                strQuery = "SELECT * FROM M_IndustryMainGroup_Details WITH (NOLOCK) WHERE Fin_IndustryMainGroupCode = @Fin_IndustryMainGroupCode"
                gf_RetrieveRecord = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, prmDetails)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Callers receive Nothing on failure and must check for it before reading tables.
            gf_RetrieveRecord = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the subgroup grid from scratch: it binds the query result, hides the key column,
    ''' renames the description header, appends an unbound "Select" tick column, and leaves only
    ''' that column editable. Because this method has no error handling, failures propagate to the
    ''' caller's Try block.
    ''' </summary>
    Public Sub RetrieveIndustries(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sType As String, Optional ByRef sIndustryGroupCode As String = "")
        'purpose: (Used on frmIndustryMainGroup) Sets industry sub group to select
        'parameters: dgvSelectIndustry - datagrid view object
        '            sType - Insert or Edit
        '            sIndustryGroupCode - id, whether insert or edit(filtering of loading code)
        'date created: 2006/09/18
        'date of modification: 2006/09/18 - creation
        '                      2006/10/05 - putting strQuery to empty string
        '                      2006/10/12 - selection in single assignment datagrid, set column name of identifier column

        Dim dtsInformation As New DataSet
        Dim strQuery As String = ""
        Dim prmIndustries(1) As SqlParameter
        ' Clearing the columns first stops each call from adding another "Select" column on top of
        ' the previous ones.
        dgvSelectIndustry.Columns.Clear()

        prmIndustries(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
        prmIndustries(0).Value = gCompanyCode
        prmIndustries(1) = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.NVarChar)
        prmIndustries(1).Value = If(sIndustryGroupCode, "")

        ' "New" keeps only company subgroups that have no detail link under any main group of the
        ' same company, ordered by description.
        If sType = "New" Then
            'getting the not-in-use and active records only
            strQuery = "SELECT Fin_IndustryGroupCode,Description " & _
           "FROM M_IndustryGroup_Main WITH (NOLOCK) WHERE NOT Exists (SELECT 1 FROM M_IndustryMainGroup_Details WITH (NOLOCK), M_IndustryMainGroup_Main WITH (NOLOCK) WHERE M_IndustryMainGroup_Details.Fin_IndustryGroupCode=M_IndustryGroup_Main.Fin_IndustryGroupCode " & _
           "AND M_IndustryMainGroup_Main.GroupCode=@GroupCode) AND M_IndustryGroup_Main.GroupCode=@GroupCode order by Description"
        Else
            ' Edit mode ignores links owned by the group being edited. Its own subgroups therefore
            ' stay listed beside unassigned ones, while subgroups held by other groups stay
            ' hidden.
            strQuery = "SELECT Fin_IndustryGroupCode,Description " & _
           "FROM M_IndustryGroup_Main WITH (NOLOCK) WHERE NOT Exists (SELECT 1 FROM M_IndustryMainGroup_Details WITH (NOLOCK), M_IndustryMainGroup_Main WITH (NOLOCK) WHERE M_IndustryMainGroup_Details.Fin_IndustryGroupCode=M_IndustryGroup_Main.Fin_IndustryGroupCode " & _
           "AND M_IndustryMainGroup_Main.GroupCode=@GroupCode AND M_IndustryMainGroup_Details.Fin_IndustryMainGroupCode<>@Fin_IndustryMainGroupCode) AND M_IndustryGroup_Main.GroupCode=@GroupCode order by Description"

        End If

        dtsInformation = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, prmIndustries)

        ' Binding to the first table generates the Fin_IndustryGroupCode and Description columns
        ' that the lines below and the save and validate methods look up by name.
        dgvSelectIndustry.DataSource = dtsInformation.Tables(0)
        dgvSelectIndustry.Refresh()

        'single assignment datagrid view settings
        dgvSelectIndustry.Columns("Fin_IndustryGroupCode").Visible = False
        dgvSelectIndustry.Columns("Description").HeaderText = "Industry Subgroup"

        With dgvSelectIndustry
            ' The tick column is unbound, so its values live only in the grid and are lost on the
            ' next rebuild. ThreeState False keeps each cell to ticked or unticked.
            Dim isCheckbox As DataGridViewCheckBoxColumn = New DataGridViewCheckBoxColumn()
            isCheckbox.HeaderText = "Select"
            isCheckbox.Name = "Select"
            isCheckbox.ThreeState = False
            isCheckbox.ReadOnly = False
            .Columns.Add(isCheckbox)
        End With

        ' The grid is editable overall while the description is read-only, so the tick box is the
        ' only cell users can change.
        dgvSelectIndustry.ReadOnly = False
        dgvSelectIndustry.Columns("Description").ReadOnly = True

        dgvSelectIndustry.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect

    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure. Each failure sets one
    ''' ErrorProvider message on the offending control and returns False, and an unexpected error is
    ''' reported and also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtIndustryGroupCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, _
                                ByRef sFinCode As String _
                                ) As Boolean
        'purpose: (Used on frmIndustryMainGroup) Validates the information in the form
        'parameters: ErrorProvider - error display for the user
        '            txtIndustryGroupCode - group coude
        '            txtDescription - description
        '            dgvSelectIndustry - datagrid
        '            sFinCode - code id
        'returns: True - if validation successful, False - otherwise
        'date created: 2006/09/15
        'date of modification: 2006/09/15 - version 1
        '                      2006/09/18 - put comment on checking the datagrid
        '                      2006/10/10 - version 2 - enable the datagrid data validation
        '                      2006/10/24 - distinct industry group name(code) validation
        '                      2010/06/11 - added validation for blank datagrid

        Dim strQuery As String
        Dim i, iValue As Integer
        Dim rdr As DataSet
        Dim chr, chr1 As String
        Try
            ' Earlier error markers are removed so that only the current failure, if any, is
            ' shown.
            ErrorProvider.Clear()
            gf_Validate = True

            ' The blank checks come first. Because of them, the Substring calls below always have
            ' at least one character to read.
            If txtIndustryGroupCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("InvalidIndustryGroupCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' An empty grid means no subgroups are available to assign, so validation stops here
            ' before the tick check.
            If dgvSelectIndustry.Rows.Count = 0 Then
                ErrorProvider.SetError(dgvSelectIndustry, clsError.resourcesError.GetString("InvalidDgvBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' Trim hides edge spaces from the blank check, so they are checked separately. For
            ' example, " IND01" passes the blank check but its first character is a space, so
            ' SpaceInFrontCode is shown.
            If txtIndustryGroupCode.Text.Trim <> "" Then
                chr = txtIndustryGroupCode.Text.Substring(0, 1)
                If chr = " " Then
                    ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("SpaceInFrontCode"))
                    gf_Validate = False
                    Exit Function
                End If
                ' The last character is taken from the untrimmed text. For example, "IND01 " has
                ' length 6, and Substring(5, 1) returns the trailing space.
                chr = txtIndustryGroupCode.Text.Substring(txtIndustryGroupCode.Text.Length - 1, 1)
                If chr = " " Then
                    ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("SpaceAtBackCode"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The description gets the same leading and trailing space checks as the code, with
            ' its own messages.
            If txtDescription.Text.Trim <> "" Then
                chr1 = txtDescription.Text.Substring(0, 1)
                If chr1 = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If
                chr1 = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If chr1 = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Duplicate check: any other main group in the company with the same code fails
            ' validation. The group being edited is excluded by its key, so saving it unchanged is
            ' not flagged.
            Dim prmRedundant(2) As SqlParameter
            prmRedundant(0) = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmRedundant(0).Value = gCompanyCode
            prmRedundant(1) = New SqlParameter("@IndustryMainGroupCode", SqlDbType.NVarChar)
            prmRedundant(1).Value = txtIndustryGroupCode.Text
            prmRedundant(2) = New SqlParameter("@Fin_IndustryMainGroupCode", SqlDbType.NVarChar)
            prmRedundant(2).Value = If(sFinCode, "")
            strQuery = "SELECT * FROM M_IndustryMainGroup_Main WITH (NOLOCK) " & _
                "WHERE GroupCode=@GroupCode AND " & _
                "IndustryMainGroupCode=@IndustryMainGroupCode AND " & _
                "Fin_IndustryMainGroupCode<>@Fin_IndustryMainGroupCode "
            rdr = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, prmRedundant)
            If rdr.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtIndustryGroupCode, clsError.resourcesError.GetString("RedundantName"))
                gf_Validate = False
                Exit Function
            End If

            iValue = 0
            ' The loop stops at the first ticked row, because one ticked subgroup is enough to
            ' pass.
            For i = 0 To dgvSelectIndustry.Rows.Count - 1
                If dgvSelectIndustry.Rows(i).Cells("Select").Value = True Then
                    iValue = 1
                    Exit For
                End If
            Next
            If iValue = 0 Then
                ErrorProvider.SetError(dgvSelectIndustry, clsError.resourcesError.GetString("InvalidSelectIndustryGroup"))
                gf_Validate = False
                Exit Function
            Else
                ' New groups also check each ticked subgroup against all detail rows, with no
                ' company filter. A subgroup already linked to any main group blocks the save.
                ' Edits skip this check because their grid already hides other groups' subgroups.
                If sFinCode = "" Then
                    For i = 0 To dgvSelectIndustry.Rows.Count - 1
                        If dgvSelectIndustry.Rows(i).Cells("Select").Value = True Then
                            Dim prmExisting(0) As SqlParameter
                            prmExisting(0) = New SqlParameter("@Fin_IndustryGroupCode", SqlDbType.NVarChar)
                            prmExisting(0).Value = Convert.ToString(dgvSelectIndustry.Rows(i).Cells("Fin_IndustryGroupCode").Value)
                            strQuery = "SELECT * From M_IndustryMainGroup_Details WITH (NOLOCK) WHERE Fin_IndustryGroupCode=@Fin_IndustryGroupCode"
                            ' The previous result set is released before being replaced on each
                            ' lookup.
                            rdr.Dispose()
                            rdr = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, prmExisting)
                            If rdr.Tables(0).Rows.Count > 0 Then
                                ErrorProvider.SetError(dgvSelectIndustry, clsError.resourcesError.GetString("IndustryMainExisting"))
                                gf_Validate = False
                                Exit Function
                            End If
                        End If
                    Next
                End If
            End If

            ' Reaching this line means every check passed, so the value is still True.
            Return gf_Validate

        Catch ex As Exception
            ' The False argument is passed here, whereas the form methods above pass True. Either
            ' way, the result is False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the current user group's right to save or delete on the "SegmentSetup" form. If the
    ''' check itself throws an error, the answer is False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        'purpose: (Used on frmIndustryMainGroup) Validates the user records
        'parameters: blnIsSave - true if add/edit; false if delete
        'returns: True - if validation successful, False - otherwise
        'date created: 2010/06/18

        Try
            gf_ValidateUserSecurities = True
            ' Add and edit both count as saving. Any other value checks the delete right instead.
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SegmentSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SegmentSetup", UserGroupId)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
