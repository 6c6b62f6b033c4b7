' Maintains entity reference records for the current group (gCompanyCode), which scopes nearly
' every query here. The form loads a summary grid and three tick-box grids: customer-location
' countries, customer-asset countries and business segments. Entered values are checked for
' blanks, format and duplicates in both M_EntityReference and M_Entity_Main. Saving writes an
' audit entry, then the header through an insert or update procedure, then replaces all detail
' rows with the ticked grid rows. Deleting writes an audit entry and removes details before the
' header. The usage check in gf_ValidateDeleteRecord is separate, and gf_SaveRecord runs no
' validation of its own.
Imports DrateTix
Imports System.Windows.Forms

Public Class clsMEntityReference
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Blank text is compared against this constant everywhere, including the empty key that marks
    ''' a new, unsaved record.
    ''' </summary>
    Private Const sEmpty As String = ""


#Region "Overridable Function"

    ''' <summary>
    ''' Used only after inserting a new reference, to pass the freshly returned key to
    ''' gf_Insert_AdvInterCo_Stock_EntityJV.
    ''' </summary>
    Private pclsWSetupEntity As New clsWSetupEntity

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

#End Region

    ''' <summary>
    ''' Binds the summary grid to every reference row in the group. It then rebinds the three
    ''' selection grids and appends a "Select" check-box column to each, which the pf_Insert_*
    ''' routines later read. dgvRegion gets countries from region type 'CL' and is saved as customer
    ''' location. dgvCountry gets type 'CA' and is saved as customer assets. Key columns stay in
    ''' each grid but are hidden, so a ticked row can still hand its key to the save.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, ByRef txtCode As FMerge_TextBox, ByRef txtShortDesc As FMerge_TextBox, ByRef dgvRegion As FMerge_DataGridView, ByRef dgvCountry As FMerge_DataGridView, ByRef dgvBusinessType As FMerge_DataGridView, ByRef cboDefaultCustLoc As System.Windows.Forms.ComboBox, ByRef cboDefaultCustAssets As System.Windows.Forms.ComboBox, ByRef cboDefaultBusiness As System.Windows.Forms.ComboBox, ByRef cboCurrency As FMerge_LookUp) As Boolean
        Try

            Dim dstData As New DataSet
            Dim str As String

            txtCode.MaxLength = MaxLenEntityCompanyShortName
            txtShortDesc.MaxLength = MaxLenEntityGroupShortName

            ' Fin_EntityReference_Code is selected so the grid carries each row's key, but it is
            ' hidden; only Code, company name and short name are shown.
            str = "SELECT Fin_EntityReference_Code, Code, Description, Short_Description FROM M_EntityReference WITH (NOLOCK)" & _
                            " WHERE GroupCode = '" & gCompanyCode & "'"
            dstData = clsConnection.gf_ExecuteDataset(str)
            With dgvSummary.dgvData
                .DataSource = dstData.Tables(0)
                .Refresh()
                .Columns("Fin_EntityReference_Code").Visible = False
                .Columns("Code").HeaderText = "Code"
                .Columns("Description").HeaderText = "Company Name"
                .Columns("Short_Description").HeaderText = "Company Short Name"
            End With

            ' Clearing columns before rebinding also removes the check-box column appended by an
            ' earlier load, so repeated loads do not stack extra "Select" columns.
            dgvRegion.Columns.Clear()

            dstData.Dispose()
            ' Countries linked through M_Region_Details to this group's regions of type 'CL', plus
            ' the M_Country row whose CountryCode is 'DS', added by UNION ALL whether or not it
            ' belongs to a region. UNION ALL keeps repeats, so a 'DS' country also linked to a
            ' 'CL' region is listed twice. The combined list is sorted by Description.
            str = ";WITH tblTemp(Fin_CountryCode, Description) AS   (" & _
                  "         SELECT C.Fin_CountryCode, C.Description" & _
                  "         FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode = B.Fin_RegionCode" & _
                  "         INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode" & _
                  "         WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CL'" & _
                  "         UNION ALL" & _
                  "         SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS'   )" & _
                  " SELECT * FROM tblTemp ORDER BY Description"

            dstData = clsConnection.gf_NewExecuteDataset(str)
            dgvRegion.DataSource = dstData.Tables(0)
            dgvRegion.Refresh()

            With dgvRegion
                ' Appended after binding, so it sits to the right of the data columns. ThreeState
                ' False limits ticks to checked or unchecked, and the name "Select" is what
                ' pf_Insert_EntityCountryLocation looks up when saving.
                Dim Select_Region As New DataGridViewCheckBoxColumn

                Select_Region.HeaderText = "Select"
                Select_Region.Name = "Select"
                Select_Region.ThreeState = False
                Select_Region.ReadOnly = False

                .Columns.Add(Select_Region)
            End With

            dgvCountry.Columns.Clear()

            dstData.Dispose()
            ' Same shape as the location query but filtered on region type 'CA'. This list backs
            ' dgvCountry, which gf_SaveRecord saves through pf_Insert_EntityCountryAssets.
            str = ";WITH tblTemp(Fin_CountryCode, Description) AS   (" & _
                  "     SELECT C.Fin_CountryCode,C.Description" & _
                  "     FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode = B.Fin_RegionCode" & _
                  "     INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode" & _
                  "     WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CA'" & _
                  "     UNION ALL" & _
                  "     SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS'   )" & _
                  " SELECT * FROM tblTemp ORDER BY Description"

            dstData = clsConnection.gf_NewExecuteDataset(str)
            dgvCountry.DataSource = dstData.Tables(0)
            dgvCountry.Refresh()

            With dgvCountry
                Dim Select_Country As New DataGridViewCheckBoxColumn

                Select_Country.HeaderText = "Select"
                Select_Country.Name = "Select"
                Select_Country.ThreeState = False
                Select_Country.ReadOnly = False

                .Columns.Add(Select_Country)
            End With

            dgvBusinessType.Columns.Clear()
            dstData.Dispose()
            ' Business segments for the group minus the three excluded IndustriesCode values. The
            ' show-all branch of RetrieveContryBusiness repeats this filter, so both must change
            ' together.
            dstData = clsConnection.gf_ExecuteDataset("SELECT Fin_IndustriesCode,Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                       "      IndustriesCode NOT IN ('UNA','UNC','ADJ')")
            dgvBusinessType.DataSource = dstData.Tables(0)
            dgvBusinessType.Refresh()

            With dgvBusinessType
                Dim Select_Industry As New DataGridViewCheckBoxColumn

                Select_Industry.HeaderText = "Select"
                Select_Industry.Name = "Select"
                Select_Industry.ThreeState = False
                Select_Industry.ReadOnly = False

                .Columns.Add(Select_Industry)
            End With

            ' Grid-level ReadOnly False is what lets the Select cells be ticked, while locking
            ' Description keeps the country names from being edited.
            With dgvRegion
                .ReadOnly = False
                .Columns("Fin_CountryCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Country"
            End With

            With dgvCountry
                .ReadOnly = False
                .Columns("Fin_CountryCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Country"
            End With

            With dgvBusinessType
                .ReadOnly = False
                .Columns("Fin_IndustriesCode").Visible = False
                .Columns("Description").ReadOnly = True
                .Columns("Description").HeaderText = "Business Segment"
            End With

            ' Setting SelectedIndex to 0 needs each combo to hold at least one item; an empty
            ' combo raises an out-of-range exception here, which the Catch below reports.
            cboDefaultCustLoc.SelectedIndex = 0
            cboDefaultCustAssets.SelectedIndex = 0
            cboDefaultBusiness.SelectedIndex = 0

            ' The lookup is left configured, not loaded. gf_SaveRecord later reads its
            ' Fin_CurrencyCode column by name, so that column must stay in this query.
            With cboCurrency
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_CurrencyCode,CurrencyCode,Description FROM M_Currency WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With
         
            
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, marking the failing control
    ''' on ErrorProvider and, for most checks, switching TabDetails to the tab that holds it. The
    ''' order is: required fields, code format, leading and trailing spaces, forbidden characters in
    ''' the name fields, then duplicates in M_EntityReference and M_Entity_Main, currency, and
    ''' finally the three "Default" selections. sFinCode is empty for a new record, or the key of
    ''' the record being edited.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As FMerge_TextBox, ByRef txtDescription As FMerge_TextBox, ByRef txtShortDesc As FMerge_TextBox, ByRef sFinCode As String, ByRef cboDefaultCustLoc As System.Windows.Forms.ComboBox, ByRef cboDefaultCustAssets As System.Windows.Forms.ComboBox, ByRef cboDefaultBusiness As System.Windows.Forms.ComboBox, ByRef cboCustomerLocation As System.Windows.Forms.ComboBox, ByRef cboCustomerAssets As System.Windows.Forms.ComboBox, ByRef cboBusinessSegment As System.Windows.Forms.ComboBox, ByRef cboCurrency As FMerge_LookUp, ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Try
            Dim str As String
            Dim sChar As String
            ErrorProvider.Clear()
            ' The function's own return slot starts at True, and the final Return gf_Validate
            ' hands it back only when no check has returned False.
            gf_Validate = True

            ' Blank means blank after trimming, so a field holding only spaces fails here rather
            ' than at the space checks further down.
            If txtCode.Text.Trim = sEmpty Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("DefineData"))
                txtCode.Focus()
                TabDetails.SelectTab("TabpEntity")
                Return False
            End If

            If txtDescription.Text.Trim = sEmpty Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                txtDescription.Focus()
                TabDetails.SelectTab("TabpEntity")
                Return False
            End If

            If txtShortDesc.Text.Trim = sEmpty Then
                ErrorProvider.SetError(txtShortDesc, resourcesError.GetString("DefineData"))
                txtShortDesc.Focus()
                TabDetails.SelectTab("TabpEntity")
                Return False
            End If

            'Validate invalid code
            str = txtCode.Text
            ' Tested on the untrimmed text, so any space fails with CodeWithSpace, including a
            ' leading or trailing one ("12 3" or " 12") and even though the numeric check has not
            ' run yet.
            If str.Contains(" ") Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("CodeWithSpace"))
                Return False
            End If
            ' IsNumeric decides the format. "12A" fails with NumericValOnly, but values such as
            ' "1.5" or "-3" are numeric to VB and pass.
            If IsNumeric(txtCode.Text.Trim) = False Then
                ErrorProvider.SetError(txtCode, resourcesError.GetString("NumericValOnly"))
                Return False
            End If

            If txtDescription.Text.Trim <> sEmpty Then
                ' First and last characters are read from the untrimmed text, so " Acme" fails
                ' with SpaceInFrontDesc and "Acme " with SpaceAtBackDesc. Substring is safe
                ' because the text is known to be non-blank.
                sChar = txtDescription.Text.Substring(0, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                sChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If

                ' Forbidden-character check; the helper sets its own ErrorProvider message, and
                ' this caller only switches the tab.
                If Not gf_ValidateEntityDesc(ErrorProvider, txtDescription) Then
                    TabDetails.SelectTab("TabpEntity")
                    Return False
                End If
            End If

            If txtShortDesc.Text.Trim <> sEmpty Then
                sChar = txtShortDesc.Text.Substring(0, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtShortDesc, resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                sChar = txtShortDesc.Text.Substring(txtShortDesc.Text.Length - 1, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtShortDesc, resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If

                If Not gf_ValidateEntityDesc(ErrorProvider, txtShortDesc) Then
                    TabDetails.SelectTab("TabpEntity")
                    Return False
                End If
            End If

            ' Duplicate checks within M_EntityReference for Code (1), Description (2) and
            ' Short_Description (3). Passing sFinCode leaves the record being edited out of its
            ' own match, so re-saving unchanged values passes.
            If Not gf_Validate(ErrorProvider, 1, txtCode, sFinCode, TabDetails) Then Return False
            If Not gf_Validate(ErrorProvider, 2, txtDescription, sFinCode, TabDetails) Then Return False
            If Not gf_Validate(ErrorProvider, 3, txtShortDesc, sFinCode, TabDetails) Then Return False

            ' The same three values checked against M_Entity_Main, with 1 mapped to
            ' EntityFrontCode. No key is excluded, so any matching main-entity row blocks the
            ' save, whether the record is new or being edited.
            If Not gf_Validate(ErrorProvider, 1, txtCode, TabDetails) Then Return False
            If Not gf_Validate(ErrorProvider, 2, txtDescription, TabDetails) Then Return False
            If Not gf_Validate(ErrorProvider, 3, txtShortDesc, TabDetails) Then Return False


            ' Only the lookup's displayed text is tested; gf_SaveRecord later reads the
            ' Fin_CurrencyCode column from it.
            If cboCurrency.Text.Trim = "" Then
                TabDetails.SelectTab("TabpEntity")
                ErrorProvider.SetError(cboCurrency, resourcesError.GetString("CurBlank"))
                Return False
            End If

            ' A value is required only when the mode combo reads exactly "Default". The combo must
            ' then have items and show non-empty text; the save stores SelectedValue in this case
            ' and 0 otherwise.
            If cboDefaultCustLoc.Text = "Default" Then
                If cboCustomerLocation.Items.Count <= 0 Or cboCustomerLocation.Text = sEmpty Then
                    TabDetails.SelectTab("TabpSetDefault")
                    ErrorProvider.SetError(cboCustomerLocation, resourcesError.GetString("InvalidcustLoc"))
                    Return False
                End If
            End If

            If cboDefaultCustAssets.Text = "Default" Then
                If cboCustomerAssets.Items.Count <= 0 Or cboCustomerAssets.Text = sEmpty Then
                    TabDetails.SelectTab("TabpSetDefault")
                    ErrorProvider.SetError(cboCustomerAssets, resourcesError.GetString("InvalidcustAssets"))
                    Return False
                End If
            End If

            If cboDefaultBusiness.Text = "Default" Then
                If cboBusinessSegment.Items.Count <= 0 Or cboBusinessSegment.Text = sEmpty Then
                    TabDetails.SelectTab("TabpSetDefault")
                    ErrorProvider.SetError(cboBusinessSegment, resourcesError.GetString("InvalidBusiness"))
                    Return False
                End If
            End If

            ' Reached only after every check passed, so this returns the True set at the start.
            Return gf_Validate
        Catch ex As Exception
            ' Any exception counts as a validation failure, so the caller will not proceed to
            ' save.
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Rejects the trimmed text if it contains any of eleven characters: double quote : ? | \ /
    ''' &gt; &lt; * { }. For example "A/B Holdings" fails with EntityGroupSpecialChar. An exception
    ''' also yields False, but no message is set.
    ''' </summary>
    Private Function gf_ValidateEntityDesc(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObj As FMerge_TextBox) As Boolean
        Dim sEntityCode As String
        Try
            gf_ValidateEntityDesc = True
            sEntityCode = txtObj.Text.Trim

            If sEntityCode.Contains(ControlChars.Quote) Or sEntityCode.Contains(":") Or sEntityCode.Contains("?") Or _
               sEntityCode.Contains("|") Or sEntityCode.Contains("\") Or sEntityCode.Contains("/") Or _
               sEntityCode.Contains(">") Or sEntityCode.Contains("<") Or sEntityCode.Contains("*") Or _
               sEntityCode.Contains("{") Or sEntityCode.Contains("}") Then
                ErrorProvider.SetError(txtObj, resourcesError.GetString("EntityGroupSpecialChar"))
                gf_ValidateEntityDesc = False
                Exit Function
            End If
        Catch ex As Exception
            gf_ValidateEntityDesc = False
        End Try
    End Function

    ''' <summary>
    ''' Duplicate lookup against M_EntityReference in the current group. iType 1 compares Code, 2
    ''' compares Description, and any other value compares Short_Description. Any returned row
    ''' counts as a clash, and the message key follows the same mapping.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef iType As Integer, ByRef txtObj As FMerge_TextBox, ByRef sFinCode As String, ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            Dim str As String
            Dim sCriteria As String = sEmpty
            Dim sType As String = sEmpty

            Dim dstData As New DataSet
            Dim dtbdata As DataTable
            Dim sCode As String = clsExtended.IsDBStrNull(txtObj.Text)

            ' Single quotes are doubled so they stay part of the literal in the built SQL;
            ' "O'Neil" becomes 'O''Neil' and matches a stored O'Neil.
            sCode = sCode.Replace("'", "''")


            If iType = 1 Then
                sCriteria = "Code"
            ElseIf iType = 2 Then
                sCriteria = "Description"
            Else
                sCriteria = "Short_Description"
            End If

            str = "SELECT * FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND " & sCriteria & " = '" & sCode & "'"

            ' With a key present, the current row is excluded. Editing key 7 with its own
            ' unchanged code finds zero rows and passes, while another row holding that code still
            ' fails.
            If sFinCode <> sEmpty Then
                str = str & " AND Fin_EntityReference_Code <> '" & sFinCode & "'"
            End If

            dstData = clsConnection.gf_ExecuteDataset(str)

            With dstData
                If .Tables.Count > 0 Then

                    dtbdata = .Tables(0)
                    ' Finding even one row is enough to fail; the tab switches to TabpEntity so
                    ' the marked textbox is visible.
                    If dtbdata.Rows.Count > 0 Then

                        If iType = 1 Then
                            sType = "RedundantName"
                        ElseIf iType = 2 Then
                            sType = "redundantDescription"
                        Else
                            sType = "redundantShortDescription"
                        End If
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtObj, resourcesError.GetString(sType))
                        Return False
                    End If
                    dtbdata = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same check against M_Entity_Main, using its own column names (Group_Code and
    ''' EntityFrontCode) and no key exclusion. A reference therefore cannot reuse a code, name or
    ''' short name that a main entity already holds.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef iType As Integer, ByRef txtObj As FMerge_TextBox, ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            Dim str As String
            Dim sCriteria As String = sEmpty
            Dim sType As String = sEmpty

            Dim dstData As New DataSet
            Dim dtbdata As DataTable
            Dim sCode As String = clsExtended.IsDBStrNull(txtObj.Text)

            sCode = sCode.Replace("'", "''")


            If iType = 1 Then
                sCriteria = "EntityFrontCode"
            ElseIf iType = 2 Then
                sCriteria = "Description"
            Else
                sCriteria = "Short_Description"
            End If

            str = "SELECT * FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND " & sCriteria & " = '" & sCode & "'"

            dstData = clsConnection.gf_ExecuteDataset(str)

            With dstData
                If .Tables.Count > 0 Then

                    dtbdata = .Tables(0)
                    If dtbdata.Rows.Count > 0 Then

                        If iType = 1 Then
                            sType = "RedundantName"
                        ElseIf iType = 2 Then
                            sType = "redundantDescription"
                        Else
                            sType = "redundantShortDescription"
                        End If
                        TabDetails.SelectTab("TabpEntity")
                        ErrorProvider.SetError(txtObj, resourcesError.GetString(sType))
                        Return False
                    End If
                    dtbdata = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Saves one reference. An empty sFinCode selects the insert procedure with an output parameter
    ''' for the new key; otherwise the update procedure runs. The audit trail is written first, then
    ''' the header, then all detail rows are deleted and the ticked rows re-inserted. A new record
    ''' also gets the stock entity JV insert. The result is True only if the end is reached; an
    ''' exception leaves the default False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sDesc As String, ByRef sShortSec As String, ByRef dgvRegion As FMerge_DataGridView, ByRef dgvCountry As FMerge_DataGridView, ByRef dgvBusinessType As FMerge_DataGridView, ByRef cboDefaultCustLoc As System.Windows.Forms.ComboBox, ByRef cboDefaultCustAssets As System.Windows.Forms.ComboBox, ByRef cboDefaultBusiness As System.Windows.Forms.ComboBox, ByRef cboCustomerLocation As System.Windows.Forms.ComboBox, ByRef cboCustomerAssets As System.Windows.Forms.ComboBox, ByRef cboBusinessSegment As System.Windows.Forms.ComboBox, ByRef cboCurrency As FMerge_LookUp, ByRef rbtnMovement As System.Windows.Forms.RadioButton, ByRef rbtnYTDRate As System.Windows.Forms.RadioButton, ByRef sFormName As String) As Boolean
        Try
            Dim sAction As String = ""
            Dim sSPName As String
            Dim sAuditTrialDesc As String = ""
            Dim sOldCode As String = ""


            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            Dim prmCode As New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            Dim prmDesc As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            Dim prmShortDesc As New SqlClient.SqlParameter("@Short_Description", SqlDbType.NVarChar, 100)
            Dim prmLoginId As New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            Dim prmCustLoc As New SqlClient.SqlParameter("@CustomerLocation", SqlDbType.Int)
            Dim prmCustAsset As New SqlClient.SqlParameter("@CustomerAssets", SqlDbType.Int)
            Dim prmBusinessSegment As New SqlClient.SqlParameter("@BusinessSegment", SqlDbType.Int)
            Dim prmFCurr As New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            Dim prmWeightedPLCompute As New SqlClient.SqlParameter("@WeightedPLCompute", SqlDbType.Bit)

            ' Filled by the insert procedure and read afterwards as the key for the detail
            ' inserts; it is passed to the procedure only when inserting.
            Dim prmFinCodeRet As New SqlClient.SqlParameter("@Fin_EntityReference_CodeReturn", SqlDbType.Int)

            If sFinCode = sEmpty Then
                sSPName = "Finproc_M_EntityReferenceInsert"
                prmFinCodeRet.Direction = ParameterDirection.Output
                prmFinCodeRet.Value = sEmpty
                prmFinCode.Value = 0
                sAction = "Insert"
            Else

                ' The stored code is read before the update so a changed code can be described in
                ' the audit trail. For example, old "100" and new "105" give: Code has been change
                ' from "100" to "105". An unchanged code leaves the description empty.
                sOldCode = gf_RetrieveExistingCode(sFinCode)
                If sOldCode <> sCode Then
                    sAuditTrialDesc = "Code has been change from " & ControlChars.Quote & sOldCode & ControlChars.Quote & " to " & ControlChars.Quote & sCode & ControlChars.Quote
                End If

                sSPName = "Finproc_M_EntityReferenceUpdate"
                prmFinCode.Value = sFinCode
                sAction = "Update"
            End If

            prmGroupCode.Value = gCompanyCode
            prmCode.Value = sCode
            prmDesc.Value = sDesc
            prmShortDesc.Value = sShortSec
            prmLoginId.Value = gLoginId

            ' Stores the selected item's value only in "Default" mode; any other mode stores 0.
            ' gf_Validate is what guarantees a selection exists in "Default" mode.
            If cboDefaultCustLoc.Text = "Default" Then
                prmCustLoc.Value = cboCustomerLocation.SelectedValue
            Else
                prmCustLoc.Value = 0
            End If

            If cboDefaultCustAssets.Text = "Default" Then
                prmCustAsset.Value = cboCustomerAssets.SelectedValue
            Else
                prmCustAsset.Value = 0
            End If

            If cboDefaultBusiness.Text = "Default" Then
                prmBusinessSegment.Value = cboBusinessSegment.SelectedValue
            Else
                prmBusinessSegment.Value = 0
            End If

            ' The currency key comes from the lookup's Fin_CurrencyCode column, not from the
            ' displayed Description.
            prmFCurr.Value = cboCurrency.Text("Fin_CurrencyCode")

            ' Movement stores False and YTD rate stores True in WeightedPLCompute.
            If rbtnMovement.Checked Then
                prmWeightedPLCompute.Value = False
            End If
            If rbtnYTDRate.Checked Then
                prmWeightedPLCompute.Value = True
            End If

            'Audit Trail Insert
            If gf_AuditTrialInsert(sFormName, "", "", "", prmCode.Value, "", "", "", "", "", "", "", "", sAuditTrialDesc, sAction, False, "") = False Then
                Return False
            End If

            ' IIf appends the output key parameter only for an insert; an update passes Nothing in
            ' that last array slot.
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      sSPName, _
                                      New SqlClient.SqlParameter() { _
                                      prmGroupCode, _
                                      prmFinCode, _
                                      prmCode, _
                                      prmDesc, _
                                      prmShortDesc, _
                                      prmLoginId, _
                                      prmCustLoc, _
                                      prmCustAsset, _
                                      prmBusinessSegment, _
                                      prmFCurr, _
                                      prmWeightedPLCompute, _
                                      IIf(sFinCode = sEmpty, prmFinCodeRet, Nothing)})

           
            ' Detail rows are replaced rather than merged. On update, every existing detail row
            ' for the key is deleted first and then only the currently ticked rows are inserted.
            ' On insert the key is empty, so the delete returns True without running.
            If Not gf_DeleteDetailsRecord(sFinCode) Then Return False

            ' The key is the returned output value for a new record, or sFinCode for an existing
            ' one. The grids cross-map by name: dgvCountry (type 'CA') goes to the assets table,
            ' and dgvRegion (type 'CL') to the location table.
            pf_Insert_EntityCountryAssets(dgvCountry, IIf(sFinCode = sEmpty, prmFinCodeRet.Value, sFinCode))
            pf_Insert_EntityCountryLocation(dgvRegion, IIf(sFinCode = sEmpty, prmFinCodeRet.Value, sFinCode))
            pf_Insert_Entity_Industries(dgvBusinessType, IIf(sFinCode = sEmpty, prmFinCodeRet.Value, sFinCode))
            If sFinCode = sEmpty Then
                ' Runs only for a newly inserted reference, using the key just returned by the
                ' insert procedure.
                pclsWSetupEntity.gf_Insert_AdvInterCo_Stock_EntityJV(IIf(sFinCode = sEmpty, prmFinCodeRet.Value, sFinCode), True)

            End If

            gf_SaveRecord = True

           
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Walks every row of the grid and calls the assets insert procedure once per row whose Select
    ''' cell equals True. The same two parameter objects are refilled for each call. An untouched
    ''' cell holds Nothing, which compares as False in this late-bound test, so that row is skipped.
    ''' An empty grid inserts nothing.
    ''' </summary>
    Private Sub pf_Insert_EntityCountryAssets(ByRef dgvCountry As FMerge_DataGridView, ByRef sFinCode As String)
        Dim sSPName As String = "Finproc_M_EntityReference_Details_Country_AssetsInsert"
        Dim prmFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
        Dim prmFinCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

        Dim iRow As Integer

        With dgvCountry
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells("Select").Value = True Then
                        prmFinCode.Value = sFinCode
                        prmFinCountryCode.Value = .Rows(iRow).Cells("Fin_CountryCode").Value


                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                  sSPName, _
                                                  New SqlClient.SqlParameter() { _
                                                  prmFinCode, _
                                                  prmFinCountryCode})

                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same per-row insert as the assets routine, but it writes ticked rows from the
    ''' customer-location grid into the country-location detail table.
    ''' </summary>
    Private Sub pf_Insert_EntityCountryLocation(ByRef dgvRegion As FMerge_DataGridView, ByRef sFinCode As String)
        Dim sSPName As String = "Finproc_M_EntityReference_Details_Country_LocationInsert"
        Dim prmFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
        Dim prmFinCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)

        Dim iRow As Integer

        With dgvRegion
            If .Rows.Count > 0 Then
                For iRow = 0 To .Rows.Count - 1
                    If .Rows(iRow).Cells("Select").Value = True Then
                        prmFinCode.Value = sFinCode
                        prmFinCountryCode.Value = .Rows(iRow).Cells("Fin_CountryCode").Value


                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                  sSPName, _
                                                  New SqlClient.SqlParameter() { _
                                                  prmFinCode, _
                                                  prmFinCountryCode})

                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Per-row insert for ticked business segments, reading each row's hidden Fin_IndustriesCode as
    ''' the detail value.
    ''' </summary>
    Private Sub pf_Insert_Entity_Industries(ByRef dgvBusinessType As FMerge_DataGridView, ByRef sFinCode As String)
        Dim sSPName As String = "Finproc_M_EntityReference_Details_IndustriesInsert"

        Dim prmFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
        Dim prmFinIndustryCode As New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)

        Dim irow As Integer
        With dgvBusinessType

            If .Rows.Count > 0 Then
                For irow = 0 To .Rows.Count - 1
                    If .Rows(irow).Cells("Select").Value = True Then
                        prmFinCode.Value = sFinCode
                        prmFinIndustryCode.Value = .Rows(irow).Cells("Fin_IndustriesCode").Value


                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                                  sSPName, _
                                                  New SqlClient.SqlParameter() { _
                                                   prmFinCode, _
                                                   prmFinIndustryCode})

                    End If
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Returns the stored Code for the key within the current group. It returns the empty string
    ''' when no row matches or an exception occurs, and raises no message. The save uses it for the
    ''' audit description, and the delete uses it as the audit value.
    ''' </summary>
    Public Function gf_RetrieveExistingCode(ByRef sFinCode As String) As String
        Try
            gf_RetrieveExistingCode = sEmpty

            Dim dstData As New DataSet
            Dim str As String

            str = "SELECT Code FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'" & _
                   " AND Fin_EntityReference_Code = '" & sFinCode & "'"
            dstData = clsConnection.gf_ExecuteDataset(str)
            With dstData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveExistingCode = .Rows(0).Item("Code")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveExistingCode = sEmpty
        End Try
    End Function

    ''' <summary>
    ''' An empty key returns True without doing anything. Otherwise the order is: audit entry with
    ''' the old code, detail rows, then the header row. Each step stops the delete if the previous
    ''' one returns False. Usage in intercompany tables is not checked here; that is
    ''' gf_ValidateDeleteRecord's job.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFormName As String) As Boolean
        Try
            gf_DeleteRecord = True

            If sFinCode = sEmpty Then
                Exit Function
            End If

            Dim sOldCode As String

            Dim sSPName As String
            sOldCode = sEmpty

            sSPName = "Finproc_M_EntityReferenceDelete"
            Dim prmGroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)

            prmGroupCode.Value = gCompanyCode
            prmFinCode.Value = sFinCode

            sOldCode = gf_RetrieveExistingCode(sFinCode)

            'Audit Trail Insert
            If gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                Return False
            End If

            If Not gf_DeleteDetailsRecord(sFinCode) Then Return False

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                         sSPName, _
                                         New SqlClient.SqlParameter() { _
                                         prmGroupCode, _
                                         prmFinCode})

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False

        End Try
    End Function

    ''' <summary>
    ''' One procedure call removes all detail rows for the key. An empty key returns True without a
    ''' call, which lets gf_SaveRecord call this unconditionally on insert.
    ''' </summary>
    Private Function gf_DeleteDetailsRecord(ByRef sFinCode As String) As Boolean
        Try

            gf_DeleteDetailsRecord = True

            If sFinCode = sEmpty Then Exit Function

            Dim sSPName As String


            sSPName = "Finproc_M_EntityReference_DetailsDelete"
            Dim prmFinCode As New SqlClient.SqlParameter("@Fin_EntityReference_Code", SqlDbType.Int)
            prmFinCode.Value = sFinCode

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, _
                                      sSPName, _
                                      New SqlClient.SqlParameter() { _
                                      prmFinCode})

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteDetailsRecord = False

        End Try
    End Function

    ''' <summary>
    ''' Returns the header fields that gf_SaveRecord writes, for one key in the current group, or
    ''' Nothing after a reported error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As System.Data.DataSet
        Try
            Dim str As String
            str = "SELECT Fin_EntityReference_Code, Code, Description, Short_Description, CustomerLocation, CustomerAssets, BusinessSegment," & _
                      "        Fin_CurrencyCode, WeightedPLCompute FROM M_EntityReference WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'" & _
                      " AND Fin_EntityReference_Code = '" & sFinCode & "'"

            Return clsConnection.gf_ExecuteDataset(str)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' "Case2" pairs the grid with the country-assets table, "Case3" with country-location, and
    ''' "Case4" with industries. Each case rebuilds dgv through RetrieveContryBusiness and then
    ''' returns the saved detail rows of the matching table. Any other sType leaves dgv untouched
    ''' and returns Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sType As String, ByRef sFinCode As Integer, ByRef chkShowAll As CheckBox, ByRef dgv As FMerge_DataGridView) As System.Data.DataSet
        Try
            Dim strSQL As String = sEmpty

            gf_RetrieveRecord = Nothing

            If sType = "Case2" Then
                Call RetrieveContryBusiness(chkShowAll, "Case2", sFinCode, dgv)
                strSQL = "SELECT * FROM M_EntityReference_Details_Country_Assets WITH (NOLOCK) WHERE Fin_EntityReference_Code = '" & sFinCode & "'"
                Return clsConnection.gf_ExecuteDataset(strSQL)

            ElseIf sType = "Case3" Then
                Call RetrieveContryBusiness(chkShowAll, "Case3", sFinCode, dgv)
                strSQL = "SELECT * FROM M_EntityReference_Details_Country_Location WITH (NOLOCK) WHERE Fin_EntityReference_Code = '" & sFinCode & "'"
                Return clsConnection.gf_ExecuteDataset(strSQL)

            ElseIf sType = "Case4" Then
                Call RetrieveContryBusiness(chkShowAll, "Case4", sFinCode, dgv)
                strSQL = "SELECT * FROM M_EntityReference_Details_Industries WITH (NOLOCK) WHERE Fin_EntityReference_Code = '" & sFinCode & "'"
                Return clsConnection.gf_ExecuteDataset(strSQL)


            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds dgv for one detail type. With show-all unchecked, it lists only countries or
    ''' segments already saved for this reference, through an EXISTS join on the detail table. With
    ''' show-all checked, it lists the full candidate set built by gf_IntializeForm: 'CA' for
    ''' assets, 'CL' for location, and the filtered industries. A fresh Select column is then
    ''' appended.
    ''' </summary>
    Public Sub RetrieveContryBusiness(ByRef chkShowAll As CheckBox, ByRef sType As String, ByRef sFinCode As Integer, ByRef dgv As FMerge_DataGridView)
        Try
            Dim dstData As New DataSet
            Dim str As String = sEmpty

            dgv.Columns.Clear()

            If chkShowAll.Checked = False Then
                If sType = "Case2" Then
                    ' A country is listed only if a detail row links it to this reference, and the
                    ' join to M_EntityReference keeps that reference inside the current group.
                    str = "SELECT Fin_CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE EXISTS " & _
                          "     (SELECT 1" & _
                          "       FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_EntityReference_Details_Country_Assets Y WITH (NOLOCK) ON" & _
                          "            Y.Fin_EntityReference_Code = X.Fin_EntityReference_Code" & _
                          "       WHERE Y.Fin_CountryCode = M_Country.Fin_CountryCode AND GroupCode='" & gCompanyCode & "' AND " & _
                          "            Y.Fin_EntityReference_Code='" & sFinCode & "')"

                ElseIf sType = "Case3" Then
                    str = "SELECT Fin_CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE EXISTS " & _
                          "       (SELECT 1" & _
                          "         FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_EntityReference_Details_Country_Location Y WITH (NOLOCK) ON" & _
                          "              Y.Fin_EntityReference_Code = X.Fin_EntityReference_Code" & _
                          "         WHERE Y.Fin_CountryCode = M_Country.Fin_CountryCode AND GroupCode='" & gCompanyCode & "' AND " & _
                          "              Y.Fin_EntityReference_Code='" & sFinCode & "')"

                ElseIf sType = "Case4" Then
                    str = "SELECT Fin_IndustriesCode,Description FROM M_Industries A WITH (NOLOCK) WHERE EXISTS " & _
                          "      (SELECT 1" & _
                          "        FROM M_EntityReference X WITH (NOLOCK) INNER JOIN M_EntityReference_Details_Industries Y WITH (NOLOCK) ON" & _
                          "             Y.Fin_EntityReference_Code = X.Fin_EntityReference_Code" & _
                          " WHERE Y.Fin_IndustriesCode = A.Fin_IndustriesCode AND GroupCode='" & gCompanyCode & "' AND " & _
                          "      Y.Fin_EntityReference_Code='" & sFinCode & "')"

                End If
            ElseIf chkShowAll.Checked = True Then
                If sType = "Case2" Then
                    str = ";WITH tblTemp(Fin_CountryCode, Description) AS " & _
                          "    (" & _
                          "         SELECT C.Fin_CountryCode, C.Description " & _
                          "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode=B.Fin_RegionCode " & _
                          "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode" & _
                          "         WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CA'" & _
                          "         UNION ALL" & _
                          "         SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS'    )" & _
                          " SELECT * FROM tblTemp ORDER BY Description"

                ElseIf sType = "Case3" Then
                    str = ";WITH tblTemp(Fin_CountryCode, Description) AS " & _
                          "    (" & _
                          "         SELECT C.Fin_CountryCode, C.Description " & _
                          "        FROM M_Region A WITH (NOLOCK) INNER JOIN M_Region_Details B WITH (NOLOCK) ON A.Fin_RegionCode=B.Fin_RegionCode " & _
                          "             INNER JOIN M_Country C WITH (NOLOCK) ON C.Fin_CountryCode=B.Fin_CountryCode" & _
                          "         WHERE GroupCode = '" & gCompanyCode & "' AND A.Type = 'CL'" & _
                          "         UNION ALL" & _
                          "         SELECT Fin_CountryCode, Description FROM M_Country WITH (NOLOCK) WHERE CountryCode = 'DS'    )" & _
                          " SELECT * FROM tblTemp ORDER BY Description"

                ElseIf sType = "Case4" Then
                    str = "SELECT Fin_IndustriesCode,Description FROM M_Industries WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                         "IndustriesCode NOT IN ('UNA','UNC','ADJ')"

                End If
            End If

            dstData = clsConnection.gf_ExecuteDataset(str)
            With dgv
                .DataSource = dstData.Tables(0)
                .Refresh()
              

                'Set Columns Name
                If sType = "Case2" Or sType = "Case3" Then
                    .Columns("Fin_CountryCode").Visible = False
                    .Columns("Description").HeaderText = "Country"

                ElseIf sType = "Case4" Then
                    .Columns("Fin_IndustriesCode").Visible = False
                    .Columns("Description").HeaderText = "Business Segment"

                End If

                'Add checkbox column
                With dgv

                    Dim Select_Country As New DataGridViewCheckBoxColumn

                    Select_Country.HeaderText = "Select"
                    Select_Country.Name = "Select"
                    Select_Country.ThreeState = False
                    Select_Country.ReadOnly = False

                    ' Explicit Boolean true/false values make ticked cells hold True, which the
                    ' pf_Insert_* loops compare against when saving.
                    Select_Country.FalseValue = False
                    Select_Country.TrueValue = True
                    Select_Country.ValueType = GetType(Boolean)
                    .Columns.Add(Select_Country)

                End With

                ' The grid is made editable for ticking, with Description locked and the key
                ' column already hidden above.
                .ReadOnly = False
                .Columns("Description").ReadOnly = True



            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return
        End Try
    End Sub


    ''' <summary>
    ''' Before a delete, runs fifteen lookups across the intercompany elimination tables. The first
    ''' one that returns any row shows the "LevelThreeFour" message and returns False. Columns that
    ''' can hold either an entity or a reference code are matched only when their IsReference flag
    ''' is 1. For example, a Stock_Exclude row with EntityCodeI 7 and Entity1IsReference 0 does not
    ''' block reference 7. An empty key returns True.
    ''' </summary>
    Public Function gf_ValidateDeleteRecord(ByRef sFinCode As String) As Boolean
        Try

            gf_ValidateDeleteRecord = True

            If sFinCode = sEmpty Then Exit Function
            Dim dstData As New DataSet
            Dim str As String

            ' Columns dedicated to reference codes are compared directly. ISNULL turns NULL into
            ' 0, so rows with no reference never match a real key.
            str = "SELECT * FROM M_AdvInterco_Elimination_Detail WITH (NOLOCK) WHERE ISNULL(EntityReferenceCode,0) = '" & sFinCode & "'"
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_Detail_Elimination_Stock_Exclude WITH (NOLOCK) WHERE ISNULL(Entity1IsReference,0) = 1 AND EntityCodeI = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False


            str = "SELECT * FROM M_AdvInterco_Detail_Elimination_Stock_Exclude WITH (NOLOCK) WHERE ISNULL(Entity2IsReference,0) = 1 AND EntityCodeII = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False


            str = "SELECT * FROM M_AdvInterco_Detail_Elimination_Percentage WITH (NOLOCK) WHERE ISNULL(EntityReferenceCode,0) = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False


            str = "SELECT * FROM M_AdvInterco_Detail_Elimination_UserDefinePercentage WITH (NOLOCK) WHERE ISNULL(SellingEntityReference,0) = 1 AND SellingEntityCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False


            str = "SELECT * FROM M_AdvInterco_Detail_Elimination_UserDefinePercentage WITH (NOLOCK) WHERE ISNULL(BuyingEntityReference,0) = 1 AND BuyingEntityCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False


            str = "SELECT * FROM M_AdvInterco_Elimination_Detail_Stock WITH (NOLOCK) WHERE ISNULL(BookEntityIsReference,0) = 1 AND Fin_Interco_EntityCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_Elimination_Detail_Stock WITH (NOLOCK) WHERE ISNULL(DealEntityIsReference,0) = 1 AND Fin_Interco_EntityDealCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_Detail WITH (NOLOCK) WHERE ISNULL(EntityReferenceCode,0) = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock_Exclude WITH (NOLOCK) WHERE ISNULL(Entity1IsReference,0) = 1 AND EntityCodeI = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock_Exclude WITH (NOLOCK) WHERE ISNULL(Entity2IsReference,0) = 1 AND EntityCodeII = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_Shareholding WITH (NOLOCK) WHERE ISNULL(EntityReferenceCode,0) = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_EffectivePercentage WITH (NOLOCK) WHERE ISNULL(SellingEntityReference,0) = 1 AND SellingEntityCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock WITH (NOLOCK) WHERE ISNULL(BookEntityIsReference,0) = 1 AND Fin_Interco_EntityCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False

            str = "SELECT * FROM M_AdvInterco_EliminationAsso_Stock WITH (NOLOCK) WHERE ISNULL(DealEntityIsReference,0) = 1 AND Fin_Interco_EntityDealCode = '" & sFinCode & "'"
            dstData.Dispose()
            dstData = clsConnection.gf_ExecuteDataset(str)

            If gf_ValidateDeleteRecordDetail(dstData) = False Then Return False


        Catch ex As Exception
            gf_ValidateDeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the dataset has no table or its first table is empty. Any row shows the
    ''' LevelThreeFour message and returns False. An exception also yields False, but without a
    ''' message.
    ''' </summary>
    Private Function gf_ValidateDeleteRecordDetail(ByRef lDataset As DataSet) As Boolean
        Try

            gf_ValidateDeleteRecordDetail = True

            With lDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
                            Return False
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_ValidateDeleteRecordDetail = False

        End Try
    End Function

    ''' <summary>
    ''' Replaces the caller's three arrays (they are ByRef) with new one-element arrays holding "0"
    ''' each.
    ''' </summary>
    Public Function gf_SegmentDataIntializeForm(ByRef sBusinessData As String(), ByRef sCountryData As String(), ByRef sRegionData As String(), ByRef sFinCode As String) As Boolean
        Try
            ReDim sBusinessData(0)
            sBusinessData(0) = "0"
            ReDim sCountryData(0)
            sCountryData(0) = "0"
            ReDim sRegionData(0)
            sRegionData(0) = "0"

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Chooses between the save and delete permission checks for the "EntityProfile" form and the
    ''' current UserGroupId, and returns that check's result. An exception is reported and treated
    ''' as not allowed.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                Return gf_ValidateAllowSaveForm("EntityProfile", UserGroupId)
            Else
                Return gf_ValidateAllowDeleteForm("EntityProfile", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
