' Maintains main region groups for the current company (gCompanyCode). Each group is a master row
' in M_RegionMainGroup holding a code, a description and a type of "CL" or "CA", plus detail rows
' in M_RegionMainGroup_Details that link it to sub-regions in M_Region. gf_IntializeForm fills the
' summary grid and a checkbox grid of selectable regions through RetrieveContry, and
' gf_RetrieveRecord reloads both for editing. gf_Validate checks the inputs before gf_SaveRecord
' writes the audit entry, inserts or updates the master row and then rebuilds its details from the
' ticked rows. Save and validation both read the unbound "Select" column that RetrieveContry adds,
' so the grid must be filled by it first.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsRegionMainGroup
    Inherits clsData

    ''' <summary>
    ''' The parameterless overrides have empty bodies; the form works through the overloads below
    ''' that take its controls.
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
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvSelectRegion As DrateTix.FMerge_DataGridView, ByRef txtRegionCode As DrateTix.FMerge_TextBox, ByRef chkShowAll As CheckBox, ByRef sRegType As String, ByRef sSRegType As String) As Boolean
        Try
            Dim ds As DataSet
            Dim parGroupCode, parType As SqlParameter
            Dim sSP As String

            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            txtRegionCode.MaxLength = CInt(MaxLenMainRegionCode)
            sSP = "Finproc_M_RegionMainGroupSelect"
            parGroupCode.Value = gCompanyCode
            parType.Value = sSRegType
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSP, parGroupCode, parType)

            dgvSummary.dgvData.DataSource = ds.Tables(0)
            dgvSummary.dgvData.Refresh()
            dgvSummary.dgvData.Columns("GroupCode").Visible = False
            dgvSummary.dgvData.Columns("Fin_MainRegionCode").Visible = False
            dgvSummary.dgvData.Columns("MainRegionCode").HeaderText = "Region Code"
            dgvSummary.dgvData.Columns("MainRegionCode").Width = 170

            ' "New" mode lists only the regions of this type that no main group of this company
            ' has claimed yet.
            RetrieveContry(dgvSelectRegion, "New", chkShowAll, sRegType)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Order matters: the details go first, then the master row is read for the audit text while it
    ''' still exists, and only then is the master deleted. If the audit insert fails, the method
    ''' returns False before the master delete runs.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sRegionCode As String, ByRef sFormName As String) As Boolean
        Dim parFinRegionCode As SqlParameter
        Dim sSP As String
        Dim sType As String
        Dim sCode, sRegionId As String
        Try
            ' An empty key exits at once without touching the database and returns the default
            ' False.
            If sRegionCode = "" Then Exit Function
            sCode = ""
            sType = ""
            sRegionId = ""

            parFinRegionCode = New SqlParameter("@Fin_MainRegionCode", SqlDbType.Int)
            ' The key arrives as a string for an Int parameter, so it is converted when the
            ' command runs. A non-numeric value fails there and goes to the error handler.
            parFinRegionCode.Value = sRegionCode
            sSP = "Finproc_M_RegionMainGroup_DetailsDelete"
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, parFinRegionCode)

            ' The ByRef arguments come back filled from the master row. If no row is found, sType
            ' stays "" and the label below falls to "Assets Location".
            gf_RetrieveRecord(sRegionCode, sCode, sType)
            If sType = "CL" Then
                sRegionId = "Customer Location"
            Else
                sRegionId = "Assets Location"
            End If


            If Not clsExtended.gf_AuditTrialInsert(sFormName, sRegionId, "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", False, "") Then
                Return False
            End If

            sSP = "Finproc_M_RegionMainGroupDelete"
            ' The same key parameter is reused for the second procedure.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, parFinRegionCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Copies MainRegionCode and Type of one master row into sCode and sType. If there is no row,
    ''' or an error is swallowed by the empty Catch, both keep whatever the caller passed in.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sType As String) As Boolean
        Dim ds As DataSet
        Dim sSQL As String

        Try
            ds = New DataSet
            sSQL = "SELECT MainRegionCode, Type FROM M_RegionMainGroup WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_MainRegionCode = @FinMainRegionCode"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, lf_TextParameter("@FinMainRegionCode", sFinCode))

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sCode = .Rows(0)("MainRegionCode")
                            sType = .Rows(0)("Type")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' An empty sFinCode means insert; otherwise the stored row is read first so the audit can
    ''' describe what changed. The audit is written before any data. Then the master is saved, and
    ''' the detail rows are replaced wholesale with the ticked grid rows.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sFinCode As String, ByRef sRegionCode As String, ByRef sDesc As String, ByRef rbtnCustLocation As RadioButton, ByRef rbtnCustAssets As RadioButton, ByRef sFormName As String) As Boolean
        Dim parRegionCode, parDesc, parFinRegionCodeReturn As SqlParameter
        Dim parType As SqlParameter
        Dim parFinRegionCode, parCompanyCode, parLoginID As SqlParameter
        Dim sSP, sFieldName As String
        Dim sCode, sRegionId As String
        Dim sFormatFieldValue, sType As String
        Try
            sFormatFieldValue = ""
            sRegionId = ""
            sCode = ""
            sFieldName = ""
            sType = ""
            parFinRegionCode = New SqlParameter("@Fin_MainRegionCode", SqlDbType.Int)
            parCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parRegionCode = New SqlParameter("@MainRegionCode", SqlDbType.NVarChar, 20)
            parDesc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            parType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            parLoginID = New SqlParameter("@LoginId", SqlDbType.Int)
            parFinRegionCodeReturn = New SqlParameter("@FinRegionCodeReturn", SqlDbType.Int)

            If sFinCode = "" Then
                sSP = "Finproc_M_RegionMainGroupInsert"
                ' On insert the procedure hands back the new key through this output parameter;
                ' the "" is overwritten by 0 at once.
                parFinRegionCodeReturn.Direction = ParameterDirection.Output
                parFinRegionCodeReturn.Value = ""
                parFinRegionCodeReturn.Value = 0
                sFormatFieldValue = "Insert"
            Else
                gf_RetrieveRecord(sFinCode, sCode, sType)

                If sType = "CL" Then
                    sRegionId = "Customer Location"
                Else
                    sRegionId = "Assets Location"
                End If

                ' Example: stored code "N1", new code "N2" gives: Code has been change from "N1"
                ' to "N2".
                If sCode <> sRegionCode Then
                    sFieldName = "Code has been change from """ & sCode & """ to """ & sRegionCode & """"
                End If

                ' The new type is "CL" when the customer-location button is checked and "CA"
                ' otherwise, and the button text labels it in the audit note.
                Dim sMgsType As String = ""
                If rbtnCustLocation.Checked = True Then
                    parType.Value = "CL"
                    sMgsType = rbtnCustLocation.Text
                Else
                    parType.Value = "CA"
                    sMgsType = rbtnCustAssets.Text
                End If
                ' If the type also changed, the note is appended on a new line. A missing stored
                ' row leaves sType "", which always differs, so a type-change line is added.
                If sType <> parType.Value Then
                    If sFieldName <> "" Then
                        sFieldName = sFieldName & vbNewLine
                    End If
                    sFieldName = sFieldName & "Region type has been change from """ & sRegionId & """ to """ & sMgsType & """"
                End If

                sSP = "Finproc_M_RegionMainGroupUpdate"
                ' On update the direction stays Input, so this parameter carries the existing key
                ' to the update procedure.
                parFinRegionCodeReturn.Value = sFinCode
                sFormatFieldValue = "Update"
            End If

            parCompanyCode.Value = gCompanyCode
            parRegionCode.Value = sRegionCode
            parDesc.Value = sDesc

            parLoginID.Value = gLoginId

            Dim sMgs As String = ""
            ' parType is set again here because the insert path never reached the assignment in
            ' the update branch. sMgs is the type label written to the audit.
            If rbtnCustLocation.Checked = True Then
                parType.Value = "CL"
                sMgs = rbtnCustLocation.Text
            Else
                parType.Value = "CA"
                sMgs = rbtnCustAssets.Text
            End If
            ' A failed audit insert returns False before anything is written, so no master or
            ' detail change is made.
            If Not clsExtended.gf_AuditTrialInsert(sFormName, sMgs, "", "", parRegionCode.Value, "", "", "", "", "", "", "", "", sFieldName, sFormatFieldValue, False, "") Then
                Return False
            End If

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, parCompanyCode, parRegionCode, parDesc, parType, parLoginID, parFinRegionCodeReturn)

            ' The details are rebuilt by deleting every link of the group and re-inserting the
            ' ticked ones. For a new group, the key comes from the output parameter filled by the
            ' procedure call above.
            sSP = "Finproc_M_RegionMainGroup_DetailsDelete"
            If sFinCode = "" Then
                parFinRegionCode.Value = parFinRegionCodeReturn.Value
            Else
                parFinRegionCode.Value = sFinCode
            End If
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, parFinRegionCode)

            sSP = "Finproc_M_RegionMainGroup_DetailsInsert"
            ' Only rows whose unbound "Select" cell is True are inserted. Each inserts one link
            ' from this group to that row's hidden Fin_RegionCode.
            For i As Integer = 0 To dgvSelectIndustry.Rows.Count - 1
                If dgvSelectIndustry.Rows(i).Cells("Select").Value = True Then
                    Dim parRegionDetailsCode As New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
                    parRegionDetailsCode.Value = dgvSelectIndustry.Rows(i).Cells("Fin_RegionCode").Value
                    clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSP, parFinRegionCode, parRegionDetailsCode)
                End If
            Next
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' With sType "Main", it returns the master row. With any other value, it first refills the
    ''' selection grid in "Edit" mode and then returns the group's detail rows so the caller can
    ''' tick them. It returns Nothing after an error.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sRegionCode As String, ByRef sType As String, ByVal chkShowAll As CheckBox, ByRef sRegType As String) As DataSet
        Dim ds As DataSet
        Dim sSQL, sWhereGroupClause As String
        Try
            If sType = "Main" Then
                sSQL = "SELECT * FROM M_RegionMainGroup WITH (NOLOCK) WHERE Fin_MainRegionCode = @FinMainRegionCode AND GroupCode = '" & gCompanyCode & "'"
                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, lf_TextParameter("@FinMainRegionCode", sRegionCode))
            Else
                RetrieveContry(dgvSelectIndustry, "Edit", chkShowAll, sRegType, sRegionCode)
                sWhereGroupClause = "SELECT * FROM M_RegionMainGroup_Details WITH (NOLOCK) WHERE Fin_MainRegionCode = @FinMainRegionCode"
                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sWhereGroupClause, lf_TextParameter("@FinMainRegionCode", sRegionCode))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ds = Nothing
        End Try
        Return ds
    End Function
    ''' <summary>
    ''' Rebinds the selection grid in one of three modes. "New" lists regions of this company and
    ''' type that are not linked to any group. "Edit" with Show All also excludes links that belong
    ''' to the group being edited, so its own regions appear next to the free ones. "Edit" without
    ''' Show All lists only the regions already linked to this group.
    ''' </summary>
    Public Sub RetrieveContry(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sType As String, ByVal chkShowAll As CheckBox, ByRef sRegType As String, Optional ByRef sRegionCode As String = "")
        Dim ds As DataSet
        Dim sSQL As String

        Try
            ds = New DataSet
            sSQL = ""
            ' Clearing the columns first stops repeated calls from piling up extra "Select"
            ' columns.
            dgvSelectIndustry.Columns.Clear()

            If sType = "New" Then
                sSQL = "SELECT Fin_RegionCode,RegionCode,Description FROM M_Region WITH (NOLOCK) WHERE NOT Exists (SELECT 1 FROM M_RegionMainGroup_Details WITH (NOLOCK), M_RegionMainGroup WITH (NOLOCK) WHERE M_RegionMainGroup_Details.Fin_RegionCode=M_Region.Fin_RegionCode " & _
                      "AND M_RegionMainGroup.GroupCode='" & gCompanyCode & "' AND M_RegionMainGroup.Type=@RegType) AND M_Region.GroupCode='" & gCompanyCode & "' AND M_Region.Type=@RegType Order By RegionCode"
            ElseIf sType = "Edit" And chkShowAll.Checked = True Then
                sSQL = "SELECT Fin_RegionCode,RegionCode,Description FROM M_Region WITH (NOLOCK) WHERE NOT Exists (SELECT 1 FROM M_RegionMainGroup_Details WITH (NOLOCK), M_RegionMainGroup WITH (NOLOCK) WHERE M_RegionMainGroup_Details.Fin_RegionCode=M_Region.Fin_RegionCode " & _
                      "AND M_RegionMainGroup.GroupCode='" & gCompanyCode & "' AND M_RegionMainGroup_Details.Fin_MainRegionCode<>@FinMainRegionCode AND M_RegionMainGroup.Type=@RegType) AND M_Region.GroupCode='" & gCompanyCode & "' AND M_Region.Type=@RegType Order By RegionCode"
            ElseIf sType = "Edit" And chkShowAll.Checked = False Then
                sSQL = "SELECT Fin_RegionCode,RegionCode,Description FROM M_Region WITH (NOLOCK) WHERE Exists (SELECT 1 FROM M_RegionMainGroup_Details WITH (NOLOCK), M_RegionMainGroup WITH (NOLOCK) WHERE M_RegionMainGroup_Details.Fin_RegionCode=M_Region.Fin_RegionCode " & _
                      "AND M_RegionMainGroup.GroupCode='" & gCompanyCode & "' AND M_RegionMainGroup_Details.Fin_MainRegionCode=@FinMainRegionCode AND M_RegionMainGroup.Type=@RegType) AND M_Region.GroupCode='" & gCompanyCode & "' AND M_Region.Type=@RegType Order By RegionCode"
            End If
            ' Both parameters are always sent; in "New" mode the text does not reference
            ' @FinMainRegionCode, and the optional sRegionCode defaults to "".
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, lf_TextParameter("@RegType", sRegType), lf_TextParameter("@FinMainRegionCode", sRegionCode))


            dgvSelectIndustry.DataSource = ds.Tables(0)
            dgvSelectIndustry.Refresh()
            dgvSelectIndustry.Columns("Fin_RegionCode").Visible = False
            dgvSelectIndustry.Columns("RegionCode").HeaderText = "Code"
            dgvSelectIndustry.Columns("Description").HeaderText = "Region Subgroup"

            ' The checkbox column is unbound, so ticks live only in the grid and are lost on the
            ' next rebind.
            With dgvSelectIndustry
                Dim Col_Select As New DataGridViewCheckBoxColumn()
                Col_Select.HeaderText = "Select"
                Col_Select.Name = "Select"
                Col_Select.ThreeState = False
                Col_Select.ReadOnly = False
                .Columns.Add(Col_Select)
            End With

            ' Code and description are read-only and Fin_RegionCode is hidden, so only the Select
            ' column can be edited.
            dgvSelectIndustry.ReadOnly = False
            dgvSelectIndustry.Columns("Description").ReadOnly = True
            dgvSelectIndustry.Columns("RegionCode").ReadOnly = True
            dgvSelectIndustry.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order and stop at the first failure, leaving a single error on the
    ''' offending control. The order is: blank code, blank description, empty grid, leading or
    ''' trailing spaces, a duplicate code in the company, nothing ticked, and for a new group a
    ''' ticked region that is already linked.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtRegionCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSelectRegion As DrateTix.FMerge_DataGridView, ByRef sFinCode As String) As Boolean
        Dim ds As DataSet
        Dim iFlag As Integer
        Dim ssQL, sChar As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If txtRegionCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtRegionCode, clsError.resourcesError.GetString("InvalidRegionCode"))
                gf_Validate = False
                Exit Function
            End If
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            If dgvSelectRegion.Rows.Count = 0 Then
                ErrorProvider.SetError(dgvSelectRegion, clsError.resourcesError.GetString("InvalidDgvBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' The blank check above guarantees at least one non-space character, so both Substring
            ' calls are in range. Example: " AB" fails on the leading space and "AB " on the
            ' trailing one; only the space character is tested.
            If txtRegionCode.Text.Trim <> "" Then
                sChar = txtRegionCode.Text.Substring(0, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtRegionCode, clsError.resourcesError.GetString("SpaceInFrontCode"))
                    gf_Validate = False
                    Exit Function
                End If

                sChar = txtRegionCode.Text.Substring(txtRegionCode.Text.Length - 1, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtRegionCode, clsError.resourcesError.GetString("SpaceAtBackCode"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If txtDescription.Text.Trim <> "" Then
                sChar = txtDescription.Text.Substring(0, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Excluding the group's own key lets an edit keep its code. For a new group sFinCode
            ' is "" and is sent as that text.
            ssQL = "SELECT * FROM M_RegionMainGroup WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND MainRegionCode=@MainRegionCode AND Fin_MainRegionCode<>@FinMainRegionCode "
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, ssQL, lf_TextParameter("@MainRegionCode", txtRegionCode.Text), lf_TextParameter("@FinMainRegionCode", sFinCode))
            If ds.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtRegionCode, clsError.resourcesError.GetString("RedundantName"))
                gf_Validate = False
                Exit Function
            End If

            iFlag = 0
            For i As Integer = 0 To dgvSelectRegion.Rows.Count - 1
                If dgvSelectRegion.Rows(i).Cells("Select").Value = True Then
                    iFlag = 1
                    Exit For
                End If
            Next
            If iFlag = 0 Then
                ErrorProvider.SetError(dgvSelectRegion, clsError.resourcesError.GetString("InvalidSelectRegion"))
                gf_Validate = False
                Exit Function
            End If

            ' This runs only for new groups. The detail lookup has no company or type filter, so
            ' any existing link for a ticked region blocks the save.
            If sFinCode = "" Then
                For i As Integer = 0 To dgvSelectRegion.Rows.Count - 1
                    If dgvSelectRegion.Rows(i).Cells("Select").Value = True Then
                        ssQL = "SELECT * FROM M_RegionMainGroup_Details WITH (NOLOCK) WHERE Fin_RegionCode=@FinRegionCode"
                        ds.Dispose()
                        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, ssQL, lf_TextParameter("@FinRegionCode", dgvSelectRegion.Rows(i).Cells("Fin_RegionCode").Value))
                        If ds.Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(dgvSelectRegion, clsError.resourcesError.GetString("RegionGroupExisting"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                Next
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function
    ''' <summary>
    ''' Builds an NVarChar parameter without a size. Nothing or DBNull becomes "", and anything else
    ''' becomes its ToString. Example: a cell holding 15 is sent as "15".
    ''' </summary>
    Private Shared Function lf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim par As New SqlParameter(sName, SqlDbType.NVarChar)
        If oValue Is Nothing OrElse IsDBNull(oValue) Then
            par.Value = ""
        Else
            par.Value = oValue.ToString()
        End If
        Return par
    End Function
    ''' <summary>
    ''' Checks the "SegmentSetup" rights of UserGroupId: save rights when blnIsSave is True,
    ''' otherwise delete rights. An exception gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(Optional ByRef blnIsSave As Boolean = False) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SegmentSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SegmentSetup", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function
End Class
