' Maintains region records for the current company group. Each region has a code, a description, a
' type of CL or CA (shown as Customer Location or Assets Location), and a set of linked countries
' held in M_Region_Details. A form passes its own controls into these methods: gf_IntializeForm
' loads the region summary and a country pick list, gf_RetrieveRecord reloads one region,
' gf_Validate checks the entry, and gf_SaveRecord or gf_DeleteRecord writes an audit trail entry
' before calling the stored procedures. RetrieveContry rebuilds the country grid with an unbound
' Select check box column, which validation and saving later read row by row. The company group
' comes from gCompanyCode and the user from gLoginId.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Public Class clsRegion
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
    ''' Builds the parameters for the inline SQL text queries in this class. Every value, including
    ''' numeric ids such as the company code, is sent as NVarChar(4000), and the server compares it
    ''' against the column. A Nothing value is sent as an empty string, not as DBNull.
    ''' </summary>
    Private Shared Function gf_CreateTextParameter(ByVal sName As String, ByVal sValue As String) As SqlParameter
        Dim sqlParam As SqlParameter
        sqlParam = New SqlParameter(sName, SqlDbType.NVarChar, 4000)
        sqlParam.Value = If(sValue, "")
        Return sqlParam
    End Function

    ''' <summary>
    ''' Loads the region summary grid through Finproc_M_RegionSelect, filtered by group and by
    ''' sSRegType. It then fills the country grid in "New" mode, filtered by the separate sRegType
    ''' argument, so the two grids can be driven by different type values.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, _
                                       ByRef txtRegionCode As DrateTix.FMerge_TextBox, ByRef chkShowAll As CheckBox, ByRef sRegType As String, ByRef sSRegType As String) As Boolean
        Dim dsRegion As DataSet
        Dim sSQLCmd As String
        Dim sqlParam_Company As SqlParameter
        Dim sqlParam_Type As SqlParameter
        Try
            sqlParam_Company = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam_Type = New SqlParameter("@Type", SqlDbType.NVarChar, 100)

            ' The text box limit comes from the shared MaxLenRegionCode value, which keeps typed
            ' codes within the length the save path expects.
            txtRegionCode.MaxLength = MaxLenRegionCode
            sSQLCmd = "Finproc_M_RegionSelect"

            sqlParam_Company.Value = gCompanyCode
            sqlParam_Type.Value = sSRegType
            dsRegion = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSQLCmd, sqlParam_Company, sqlParam_Type)
            With dgvSummary
                .dgvData.DataSource = dsRegion.Tables(0)
                .dgvData.Refresh()
                ' GroupCode and Fin_RegionCode stay in the bound table for later lookups but are
                ' hidden from the user; only the readable region code is labelled and sized.
                .dgvData.Columns("GroupCode").Visible = False
                .dgvData.Columns("Fin_RegionCode").Visible = False
                .dgvData.Columns("RegionCode").HeaderText = "Region Code"
                .dgvData.Columns("RegionCode").Width = 170

            End With

            ' With "New", the pick list shows only countries not yet linked to any region of this
            ' type in the group, and the region code argument is unused.
            RetrieveContry(dgvSelectIndustry, "New", chkShowAll, sRegType, "")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overloads Function gf_DeleteRecord(ByRef sRegionCode As String, ByRef rbtnCustLocation As RadioButton, _
                                    ByRef sFormName As String) As Object
        Dim sqlParam_Company As SqlParameter
        Dim sqlParam_FinCode As SqlParameter
        Dim sqlParam_RegionType As SqlParameter
        Dim sqlParam_ResultRtn As SqlParameter
        Dim sSQLCmd As String
        Dim sRegTypeBefore As String
        Dim sRegTypeAfter As String
        Dim sDisplayType As String
        Try
            ' Starting at True makes an empty region code a successful no-op, so the caller sees
            ' success when nothing was selected.
            gf_DeleteRecord = True

            If sRegionCode = "" Then
                Exit Function
            End If

            sRegTypeBefore = ""
            sRegTypeAfter = ""
            sDisplayType = ""

            sqlParam_Company = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam_FinCode = New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
            sqlParam_RegionType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            sqlParam_ResultRtn = New SqlParameter("@ResultRtn", SqlDbType.Int)

            ' The stored procedure receives the type chosen on the form now, while the audit text
            ' below uses the type already stored in the table.
            If rbtnCustLocation.Checked = True Then
                sqlParam_RegionType.Value = "CL"
            Else
                sqlParam_RegionType.Value = "CA"
            End If
            sqlParam_FinCode.Value = sRegionCode
            sqlParam_Company.Value = gCompanyCode
            sqlParam_ResultRtn.Direction = ParameterDirection.Output

            sSQLCmd = "Finproc_M_RegionDelete"
            ' The second argument receives the stored RegionCode and the third receives the stored
            ' Type. If no row matches, both stay "" and the display type falls to "Assets
            ' Location".
            gf_RetrieveRecord(sRegionCode, sRegTypeAfter, sRegTypeBefore)
            If sRegTypeBefore = "CL" Then
                sDisplayType = "Customer Location"
            Else
                sDisplayType = "Assets Location"
            End If

            '--Audit Trial-------------------------------------------------------------------------------------------
            If gf_AuditTrialInsert(sFormName, sDisplayType, "", "", sRegTypeAfter, "", "", "", "", "", "", "", "", "", "Delete", False, "") = False Then
                ' A failed audit insert stops the delete before the stored procedure runs, so no
                ' region is removed without its audit entry.
                gf_DeleteRecord = False
                Exit Function
            End If
            '-------------------------------------------------------------------------------------------------------

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, sqlParam_Company, _
                                      sqlParam_FinCode, sqlParam_RegionType, sqlParam_ResultRtn)
            ' @ResultRtn is an output parameter filled by Finproc_M_RegionDelete. Zero is reported
            ' as a failed delete, and any other value counts as success.
            If sqlParam_ResultRtn.Value = 0 Then
                gf_DeleteRecord = False
            Else
                gf_DeleteRecord = True
            End If
            Exit Function
        Catch ex As Exception
            gf_DeleteRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Reads the stored RegionCode and Type for one region of the current group into the two ByRef
    ''' outputs. It is used by delete and update to build audit text from the values before the
    ''' change.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sCode As String, ByRef sType As String) As Boolean
        Dim dsTemp As DataSet
        Dim sSQLCmd As String
        Try
            dsTemp = New DataSet
            ' NOLOCK reads without waiting on other writers, so the before values used for the
            ' audit text may reflect uncommitted data.
            sSQLCmd = "SELECT RegionCode, Type FROM M_Region WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_RegionCode = @Fin_RegionCode"

            dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@GroupCode", gCompanyCode), _
                                                      gf_CreateTextParameter("@Fin_RegionCode", sFinCode))
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read. When the table has no rows the outputs
                            ' keep whatever the caller preset, and the empty Catch below leaves
                            ' them unchanged on any error as well.
                            sCode = .Rows(0).Item("RegionCode")
                            sType = .Rows(0).Item("Type")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Inserts a new region when sFinCode is empty and updates the existing one otherwise. It then
    ''' replaces the region's country links with the checked rows of the grid. The sequence is audit
    ''' entry, header procedure, delete of all detail rows, then one detail insert per checked
    ''' country. True is returned only after the whole sequence completes.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sFinCode As String, ByRef sRegionCode As String, _
                                  ByRef sDesc As String, ByRef rbtnCustLocation As RadioButton, ByRef rbtnCustAssets As RadioButton, ByRef sFormName As String) As Boolean
        Dim sqlParam_Company As SqlParameter
        Dim sqlParam_FinCode As SqlParameter
        Dim sqlParam_RegionType As SqlParameter
        Dim sqlParam_RegionCode As SqlParameter
        Dim sqlParam_Desc As SqlParameter
        Dim sqlParam_LoginId As SqlParameter
        Dim sqlParam_FinRegionCodeReturn As SqlParameter
        Dim sSQLCmd As String
        Dim sAudit As String
        Dim iCount As Integer
        Dim sqlParam_FinCountryCode As SqlParameter
        Dim sAuditRegionCodeBefore As String
        Dim sAuditRegionCodeAfter As String
        Dim sRegTypeBefore As String
        Dim sDisplayType As String
        Try
            sAudit = ""
            sAuditRegionCodeAfter = ""
            sAuditRegionCodeBefore = ""
            sRegTypeBefore = ""
            sDisplayType = ""

            sqlParam_FinCode = New SqlParameter("@Fin_RegionCode", SqlDbType.Int)
            sqlParam_Company = New SqlParameter("@GroupCode", SqlDbType.Int)
            sqlParam_RegionCode = New SqlParameter("@RegionCode", SqlDbType.NVarChar, 20)
            sqlParam_Desc = New SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sqlParam_RegionType = New SqlParameter("@Type", SqlDbType.NVarChar, 100)
            sqlParam_LoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            sqlParam_FinRegionCodeReturn = New SqlParameter("@FinRegionCodeReturn", SqlDbType.Int)

            ' An empty id means a new region. @FinRegionCodeReturn becomes an output so the insert
            ' procedure can hand back the new Fin_RegionCode for the detail rows.
            If sFinCode = "" Then
                sSQLCmd = "Finproc_M_RegionInsert"
                sqlParam_FinRegionCodeReturn.Direction = ParameterDirection.Output
                sqlParam_FinRegionCodeReturn.Value = ""
                ' The later assignment wins, so the output parameter starts at 0.
                sqlParam_FinRegionCodeReturn.Value = 0
                sAudit = "Insert"
            Else
                ' The before values are loaded only for updates, because an insert has no earlier
                ' row to compare against.
                Call gf_RetrieveRecord(sFinCode, sAuditRegionCodeBefore, sRegTypeBefore)
                If sRegTypeBefore = "CL" Then
                    sDisplayType = "Customer Location"
                Else
                    sDisplayType = "Assets Location"
                End If
                ' For example, with a stored code of N01 and N02 typed now, the text reads: Code
                ' has been change from "N01" to "N02", with the values in double quotes.
                If sAuditRegionCodeBefore <> sRegionCode Then
                    sAuditRegionCodeAfter = "Code has been change from " & Chr(34) & sAuditRegionCodeBefore & Chr(34) & " to " & Chr(34) & sRegionCode & Chr(34)
                End If
                Dim sAuditRegTypeAfter As String
                sAuditRegTypeAfter = ""

                If rbtnCustLocation.Checked = True Then
                    sqlParam_RegionType.Value = "CL"
                    sAuditRegTypeAfter = rbtnCustLocation.Text
                Else
                    sqlParam_RegionType.Value = "CA"
                    sAuditRegTypeAfter = rbtnCustAssets.Text
                End If

                ' The comparison is on the short codes CL/CA, but the message shows the stored
                ' type's display name and the selected radio button's caption. Example: stored CL
                ' with the assets button checked appends a new line saying the type changed from
                ' "Customer Location" to the assets button's text.
                If sRegTypeBefore <> sqlParam_RegionType.Value Then
                    If sAuditRegionCodeAfter <> "" Then
                        sAuditRegionCodeAfter = sAuditRegionCodeAfter & vbNewLine
                    End If

                    sAuditRegionCodeAfter = sAuditRegionCodeAfter & "Region type has been change from " & Chr(34) & sDisplayType & Chr(34) & " to " & Chr(34) & sAuditRegTypeAfter & Chr(34)
                End If

                sSQLCmd = "Finproc_M_RegionUpdate"
                ' On update the same parameter stays an input and carries the existing id to
                ' Finproc_M_RegionUpdate.
                sqlParam_FinRegionCodeReturn.Value = sFinCode
                sAudit = "Update"
            End If
            sqlParam_Company.Value = gCompanyCode
            sqlParam_RegionCode.Value = sRegionCode
            sqlParam_Desc.Value = sDesc
            sqlParam_LoginId.Value = gLoginId

            Dim sDisType As String
            sDisType = ""
            ' The type is set again here so the insert path, which skipped the block above, also
            ' sends @Type. sDisType is the caption recorded in the audit entry.
            If rbtnCustLocation.Checked = True Then
                sqlParam_RegionType.Value = "CL"
                sDisType = rbtnCustLocation.Text
            Else
                sqlParam_RegionType.Value = "CA"
                sDisType = rbtnCustAssets.Text
            End If

            '--Audit Trial-------------------------------------------------------------------------------------------
            If gf_AuditTrialInsert(sFormName, sDisType, "", "", sqlParam_RegionCode.Value, "", "", "", "", "", "", "", "", sAuditRegionCodeAfter, sAudit, False, "") = False Then
                ' As with delete, an audit failure aborts before any database change, and the
                ' function returns False.
                gf_SaveRecord = False
                Exit Function
            End If
            '-------------------------------------------------------------------------------------------------------

            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, sqlParam_Company, sqlParam_RegionCode, sqlParam_Desc, _
                                      sqlParam_RegionType, sqlParam_LoginId, sqlParam_FinRegionCodeReturn)

            ' For an insert, the id comes from the output parameter filled by the insert
            ' procedure. All existing country links for the region are removed, and the links are
            ' then rebuilt from the grid, so unchecked countries drop out.
            sSQLCmd = "Finproc_M_Region_DetailsDelete"
            If sFinCode = "" Then
                sqlParam_FinCode.Value = sqlParam_FinRegionCodeReturn.Value
            Else
                sqlParam_FinCode.Value = sFinCode
            End If
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, sqlParam_FinCode)

            sSQLCmd = "Finproc_M_Region_DetailsInsert"

            ' Each checked row gets a new @Fin_CountryCode parameter, but the same @Fin_RegionCode
            ' parameter object is reused for every call.
            For iCount = 0 To dgvSelectIndustry.Rows.Count - 1
                If dgvSelectIndustry.Rows(iCount).Cells("Select").Value = True Then
                    sqlParam_FinCountryCode = New SqlParameter("@Fin_CountryCode", SqlDbType.Int)
                    sqlParam_FinCountryCode.Value = dgvSelectIndustry.Rows(iCount).Cells("Fin_CountryCode").Value
                    gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLCmd, sqlParam_FinCode, sqlParam_FinCountryCode)
                End If
            Next
            ' The result is only set to True here. Any exception before this point leaves it at
            ' False after the error handler runs.
            gf_SaveRecord = True
            Exit Function
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' With sType "Main", returns the region's M_Region row for the current group. With any other
    ''' value, it first rebuilds the country grid in "Edit" mode for this region. It then returns
    ''' the region's M_Region_Details rows, whose Fin_CountryCode values match the grid's hidden
    ''' Fin_CountryCode column. Errors return Nothing after the error handler runs.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sRegionCode As String, _
                                      ByRef sType As String, ByVal chkShowAll As CheckBox, ByRef sRegType As String) As DataSet
        Dim dsTemp As DataSet
        Dim sSQLCmd As String
        Try
            dsTemp = New DataSet

            If sType = "Main" Then
                sSQLCmd = "SELECT * FROM M_Region WITH (NOLOCK) WHERE Fin_RegionCode = @Fin_RegionCode AND GroupCode = @GroupCode"
                dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@Fin_RegionCode", sRegionCode), _
                                                          gf_CreateTextParameter("@GroupCode", gCompanyCode))
            Else
                ' The grid is rebuilt before the detail rows are read. Depending on chkShowAll,
                ' the grid lists either only this region's countries or those plus countries not
                ' linked to another region of sRegType.
                RetrieveContry(dgvSelectIndustry, "Edit", chkShowAll, sRegType, sRegionCode)
                sSQLCmd = "SELECT * FROM M_Region_Details WITH (NOLOCK) WHERE Fin_RegionCode = @Fin_RegionCode"
                ' The detail query filters on the region id alone and does not add the group
                ' condition used by the header query.
                dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@Fin_RegionCode", sRegionCode))
            End If

            Return dsTemp
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks the region form in a fixed order and stops at the first failure. The failure is shown
    ''' through ErrorProvider on the offending control with a message from resourcesError, and the
    ''' function returns False. When every check passes, it returns True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtRegionCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, _
                                ByRef sFinCode As String, ByVal rbtnCustLocation As RadioButton, ByVal rbtnCustAssets As RadioButton) As Boolean
        Dim sSQLCmd As String
        Dim ds As DataSet
        Dim iCount As Integer
        Dim iCountIndustry As Integer
        Dim sFinTrust As String
        Dim sRegionType As String
        Try
            ' Clearing first ensures that only the error from this run stays on screen.
            ErrorProvider.Clear()
            gf_Validate = True


            If txtRegionCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtRegionCode, resourcesError.GetString("InvalidRegionCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, resourcesError.GetString("InvalidRegionDescription"))
                gf_Validate = False
                Exit Function
            End If

            ' An empty country grid is rejected before the duplicate queries run, because a region
            ' needs at least one country.
            If dgvSelectIndustry.Rows.Count = 0 Then
                ErrorProvider.SetError(dgvSelectIndustry, resourcesError.GetString("InvalidDgvBlank"))
                gf_Validate = False
                Exit Function
            End If

            ' Trim has already proved the text is not blank, so Substring on the first and last
            ' characters is always in range. Example: " N01" fails with SpaceInFrontCode, and "N01
            ' " fails with SpaceAtBackCode.
            If txtRegionCode.Text.Trim <> "" Then
                sFinTrust = txtRegionCode.Text.Substring(0, 1)
                If sFinTrust = " " Then
                    ErrorProvider.SetError(txtRegionCode, resourcesError.GetString("SpaceInFrontCode"))
                    gf_Validate = False
                    Exit Function
                End If

                sFinTrust = txtRegionCode.Text.Substring(txtRegionCode.Text.Length - 1, 1)
                If sFinTrust = " " Then
                    ErrorProvider.SetError(txtRegionCode, resourcesError.GetString("SpaceAtBackCode"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If txtDescription.Text.Trim <> "" Then
                sFinTrust = txtDescription.Text.Substring(0, 1)
                If sFinTrust = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                sFinTrust = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sFinTrust = " " Then
                    ErrorProvider.SetError(txtDescription, resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If rbtnCustLocation.Checked = True Then
                sRegionType = "CL"
            Else
                sRegionType = "CA"
            End If

            ' A code is a duplicate when another region in the same group has the same code and
            ' type. Excluding the current Fin_RegionCode lets an update keep its own code, and the
            ' same code may exist once per type.
            sSQLCmd = "SELECT * FROM M_Region WITH (NOLOCK) WHERE GroupCode=@GroupCode AND RegionCode=@RegionCode" & _
                            " AND Type=@Type AND Fin_RegionCode<>@Fin_RegionCode "

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@GroupCode", gCompanyCode), _
                                                  gf_CreateTextParameter("@RegionCode", txtRegionCode.Text), gf_CreateTextParameter("@Type", sRegionType), _
                                                  gf_CreateTextParameter("@Fin_RegionCode", sFinCode))

            If ds.Tables(0).Rows.Count > 0 Then
                ErrorProvider.SetError(txtRegionCode, resourcesError.GetString("RedundantName"))
                gf_Validate = False
                Exit Function
            End If

            iCountIndustry = 0
            ' Only the first checked row is needed, so the loop stops as soon as one Select cell
            ' is True.
            For iCount = 0 To dgvSelectIndustry.Rows.Count - 1
                If dgvSelectIndustry.Rows(iCount).Cells("Select").Value = True Then
                    iCountIndustry = 1
                    Exit For
                End If
            Next

            If iCountIndustry = 0 Then
                ErrorProvider.SetError(dgvSelectIndustry, resourcesError.GetString("InvalidSelectCountry"))
                gf_Validate = False
                Exit Function
            End If

            ' For new regions only, each checked country is looked up in every region of the
            ' chosen type in this group. The first country already linked fails with
            ' CountryExisting. Updates skip this check here.
            If sFinCode = "" Then
                For iCount = 0 To dgvSelectIndustry.Rows.Count - 1
                    If dgvSelectIndustry.Rows(iCount).Cells("Select").Value = True Then
                        If rbtnCustLocation.Checked Then
                            sSQLCmd = "SELECT * FROM M_Region_Details WITH (NOLOCK) INNER JOIN M_Region WITH (NOLOCK) ON M_Region_Details.Fin_RegionCode = M_Region.Fin_RegionCode" & _
                                      " WHERE M_Region_Details.Fin_CountryCode=@Fin_CountryCode " & _
                                      "AND M_Region.Type='CL' AND M_Region.GroupCode=@GroupCode"
                        Else
                            sSQLCmd = "SELECT * FROM M_Region_Details WITH (NOLOCK) INNER JOIN M_Region WITH (NOLOCK) ON M_Region_Details.Fin_RegionCode = M_Region.Fin_RegionCode" & _
                                      " WHERE M_Region_Details.Fin_CountryCode=@Fin_CountryCode " & _
                                      "AND M_Region.Type='CA' AND M_Region.GroupCode=@GroupCode"
                        End If
                        ' Each query returns a fresh DataSet, so the previous one is disposed
                        ' before the variable is reused.
                        ds.Dispose()
                        ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, _
                                                              gf_CreateTextParameter("@Fin_CountryCode", Convert.ToString(dgvSelectIndustry.Rows(iCount).Cells("Fin_CountryCode").Value)), _
                                                              gf_CreateTextParameter("@GroupCode", gCompanyCode))

                        If ds.Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(dgvSelectIndustry, resourcesError.GetString("CountryExisting"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                Next
            End If

            ' This check runs last. Until it runs, an unchecked customer-location button is
            ' treated as CA in the queries above.
            If rbtnCustLocation.Checked = False And rbtnCustAssets.Checked = False Then
                ErrorProvider.SetError(rbtnCustAssets, resourcesError.GetString("InvalidRegType"))
                gf_Validate = False
                Exit Function
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Clears and rebinds the country grid for sRegType in the current group, then appends an
    ''' unbound boolean Select column that the save and validation code read by name. Country ids
    ''' 240 to 243 are always excluded. Any sType other than "New" or "Edit" leaves the DataSet with
    ''' no table, so binding Tables(0) raises and goes to the error handler.
    ''' </summary>
    Public Sub RetrieveContry(ByRef dgvSelectIndustry As DrateTix.FMerge_DataGridView, ByRef sType As String, _
                                ByVal chkShowAll As CheckBox, ByRef sRegType As String, Optional ByRef sRegionCode As String = "")
        Dim ds As DataSet
        Dim sSQLCmd As String
        Dim CellCheck As DataGridViewCheckBoxColumn
        Dim dgvMulti As DrateTix.FMerge_DataGridView
        Try
            ds = New DataSet
            ' Clearing all columns first keeps repeated calls from stacking extra Select columns
            ' on the grid.
            dgvSelectIndustry.Columns.Clear()

            ' "New" lists only countries that no region of this type in the group uses yet.
            If sType = "New" Then
                sSQLCmd = "SELECT Fin_CountryCode,CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE NOT Exists (SELECT 1 FROM M_Region WITH (NOLOCK) " & _
            "INNER JOIN M_Region_Details WITH (NOLOCK) ON M_Region_Details.Fin_RegionCode = M_Region.Fin_RegionCode WHERE M_Region_Details.Fin_CountryCode=M_Country.Fin_CountryCode " & _
            "AND M_Region.Type=@Type AND M_Region.GroupCode=@GroupCode) AND M_Country.Fin_CountryCode NOT IN (240,241,242,243) "
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@Type", sRegType), _
                                                      gf_CreateTextParameter("@GroupCode", gCompanyCode))
            ElseIf sType = "Edit" And chkShowAll.Checked Then
                ' "Edit" with Show All ticked lists this region's countries together with
                ' unassigned ones, and leaves out only countries that other regions of the same
                ' type already hold.
                sSQLCmd = "SELECT Fin_CountryCode,CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE NOT Exists (SELECT 1 FROM M_Region WITH (NOLOCK) " & _
                "INNER JOIN M_Region_Details WITH (NOLOCK) ON M_Region_Details.Fin_RegionCode = M_Region.Fin_RegionCode WHERE M_Region_Details.Fin_CountryCode=M_Country.Fin_CountryCode " & _
                "AND M_Region.Type=@Type AND M_Region.GroupCode=@GroupCode AND M_Region_Details.Fin_RegionCode<> @Fin_RegionCode) AND M_Country.Fin_CountryCode NOT IN (240,241,242,243) "
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@Type", sRegType), _
                                                      gf_CreateTextParameter("@GroupCode", gCompanyCode), gf_CreateTextParameter("@Fin_RegionCode", sRegionCode))
            ElseIf sType = "Edit" And chkShowAll.Checked = False Then
                ' "Edit" without Show All lists only the countries already linked to this region.
                sSQLCmd = "SELECT Fin_CountryCode,CountryCode,Description FROM M_Country WITH (NOLOCK) WHERE Exists (SELECT 1 FROM M_Region WITH (NOLOCK) " & _
                "INNER JOIN M_Region_Details WITH (NOLOCK) ON M_Region_Details.Fin_RegionCode = M_Region.Fin_RegionCode WHERE M_Region_Details.Fin_CountryCode=M_Country.Fin_CountryCode " & _
                "AND M_Region.Type=@Type AND M_Region.GroupCode=@GroupCode AND M_Region_Details.Fin_RegionCode= @Fin_RegionCode) AND M_Country.Fin_CountryCode NOT IN (240,241,242,243) "
                ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLCmd, gf_CreateTextParameter("@Type", sRegType), _
                                                      gf_CreateTextParameter("@GroupCode", gCompanyCode), gf_CreateTextParameter("@Fin_RegionCode", sRegionCode))
            End If

            With dgvSelectIndustry
                ' Binding creates the Fin_CountryCode, CountryCode and Description columns, so
                ' they must exist before they are hidden and renamed below.
                .DataSource = ds.Tables(0)
                .Refresh()


                ' Only Description stays visible. Fin_CountryCode is hidden but still read by the
                ' save code through its cell value.
                .Columns("Fin_CountryCode").Visible = False
                .Columns("CountryCode").Visible = False
                .Columns("CountryCode").HeaderText = "Code"
                .Columns("Description").HeaderText = "Country"

                ' dgvMulti refers to the same grid, so the checkbox column is added to
                ' dgvSelectIndustry itself.
                dgvMulti = dgvSelectIndustry
                CellCheck = New DataGridViewCheckBoxColumn()
                CellCheck.HeaderText = "Select"
                CellCheck.Name = "Select"
                CellCheck.ThreeState = False
                CellCheck.ReadOnly = False
                CellCheck.FalseValue = False
                CellCheck.TrueValue = True
                CellCheck.ValueType = GetType(Boolean)
                ' The Select column is not part of the DataTable, so ticks live only in the grid
                ' cells and are lost when the grid is rebuilt.
                dgvMulti.Columns.Add(CellCheck)

                ' The grid is made editable, then the text columns are locked again, so the
                ' visible column the user can change is the Select check box.
                .ReadOnly = False
                .Columns("Description").ReadOnly = True
                .Columns("CountryCode").ReadOnly = True
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the distinct country ids used in the customer-location details of entities in the
    ''' current group. It returns Nothing after the error handler runs if the query fails.
    ''' </summary>
    Public Shared Function RetrieveCountryByCustomerLocation() As DataSet
        Dim ds As DataSet
        Try
            Dim strSQLCmd As String

            strSQLCmd = "SELECT DISTINCT M_Entity_Details_Country_Location.Fin_CountryCode " & _
                        "FROM M_Entity_Details_Country_Location WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Main WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code=M_Entity_Details_Country_Location.Fin_Entity_Main_Code " & _
                        "WHERE M_Entity_Main.Group_Code=@GroupCode"
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLCmd, gf_CreateTextParameter("@GroupCode", gCompanyCode))

            Return ds
        Catch ex As Exception
            ds = Nothing
            gclsError.gf_ErrorHandler(ex, True)
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Same as the customer-location query, but reads the entity asset-country details instead.
    ''' </summary>
    Public Shared Function RetrieveCountryByCustomerAssets() As DataSet
        Dim ds As DataSet
        Try
            Dim strSQLCmd As String

            strSQLCmd = "SELECT DISTINCT M_Entity_Details_Country_Assets.Fin_CountryCode " & _
                        "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Main WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code=M_Entity_Details_Country_Assets.Fin_Entity_Main_Code " & _
                        "WHERE M_Entity_Main.Group_Code=@GroupCode"
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLCmd, gf_CreateTextParameter("@GroupCode", gCompanyCode))

            Return ds
        Catch ex As Exception
            ds = Nothing
            gclsError.gf_ErrorHandler(ex, True)
            Return ds
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's rights on the "SegmentSetup" form key: the save right when blnIsSave
    ''' is True, and the delete right otherwise. The result is that check's answer, or False if the
    ''' check throws.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("SegmentSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("SegmentSetup", UserGroupId)
            End If
        Catch ex As Exception
            ' The error is passed to the handler with False as its second argument, unlike the
            ' other methods, which pass True, and the method then returns False.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function


End Class
