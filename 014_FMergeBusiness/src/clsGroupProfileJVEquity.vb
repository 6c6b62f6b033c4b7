' Loads and saves one company group's three joint-venture equity account settings: investment,
' share of profit and tax. Each setting is picked from a chart-of-accounts lookup. The
' parameterless overrides do no work: the Boolean ones fall through and return False, and
' gf_RetrieveRecord returns Nothing. The overloads take the form's controls by reference.
' gf_IntializeForm points all three lookups at one shared four-level account join, filtered by
' group and level-one code, fills the read-only group name, then preselects any saved accounts.
' gf_Validate rejects an empty lookup, and gf_SaveRecord writes an audit entry and the
' insert-or-update procedure inside one transaction.
Imports DrateTix
Public Class clsGroupProfileJVEquity
    Inherits clsData
    ''' <summary>
    ''' Used only by gf_SaveRecord, to obtain the value that is written into the audit entry.
    ''' </summary>
    Private pclsGroupProfile As New clsGroupProfile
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
    ''' Needs gCompanyCode and strConnection already set, because both the lookup filters and the
    ''' two queries below are keyed on the company group. Lookup setup runs first so that ReturnID
    ''' at the end has configured lookups to work on.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtGroupName As DrateTix.FMerge_TextBox, _
                                     ByRef cboInvestmentJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPnlJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef cboTaxJVEquity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQLLookUp As String
            ' The join walks each level-four account up through levels three and two to level one.
            ' Only accounts with a complete parent chain appear, and COA_LevelOne_Code becomes
            ' available to the WhereClause filters below. NOLOCK reads take no shared locks, so
            ' uncommitted chart changes may be visible.
            sSQLLookUp = "SELECT M_COA_LevelFour.Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK)" & _
                            " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                            "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            With cboInvestmentJVEquity
                .ConnectionString = strConnection
                .SetQuerry = sSQLLookUp
                ' The investment list is limited to level-one codes 10 and 20 within the current
                ' group.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                               "      COA_LevelOne_Code IN ('10', '20')"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            With cboPnlJVEquity
                .ConnectionString = strConnection
                .SetQuerry = sSQLLookUp
                ' The share-of-profit list is limited to level-one code 93.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND" & _
                               " COA_LevelOne_Code IN ('93')"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            With cboTaxJVEquity
                .ConnectionString = strConnection
                .SetQuerry = sSQLLookUp
                ' The tax list accepts codes 95 and 93, so every account offered in the
                ' share-of-profit list is also offered here.
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND" & _
                               " COA_LevelOne_Code IN ('95','93') "
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            Dim DSresult As DataSet

            Dim sParamGroupCode As SqlClient.SqlParameter
            Dim sFinIndustryCode As String
            ' The group-profile procedure takes the group code as Int, so gCompanyCode is
            ' converted when the parameter is sent.
            sParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sFinIndustryCode = "Finproc_M_GroupProfileSelect"
            sParamGroupCode.Value = gCompanyCode
            DSresult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                            sFinIndustryCode, _
                                                            sParamGroupCode)
            With DSresult
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Only the first returned row is read. If the procedure returns no
                                ' table or no row, the text box keeps whatever text it already
                                ' had.
                                txtGroupName.Text = IsDBStrNull(.Item("GroupName"))

                            End With
                        End If
                    End With
                End If
            End With
            ' The box is disabled whether or not a name was found, so the user can never edit the
            ' group name from this form.
            txtGroupName.Enabled = False
            'Indirect Asset
            Dim sSQL As String
            Dim DsIndirectAsset As DataSet
            sSQL = "SELECT * FROM M_GroupProfile_JVEquity WITH (NOLOCK)" & _
                    " WHERE GroupCode = @GroupCode"
            Dim sParamGroupCodeFilter As New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            ' Reuses the value already set on the Int parameter but sends it as NVarChar(50). If()
            ' turns a Nothing value into an empty string so the parameter is never null.
            sParamGroupCodeFilter.Value = If(sParamGroupCode.Value, "")
            DsIndirectAsset = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, sParamGroupCodeFilter)

            With DsIndirectAsset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                ' Columns map one-to-one to lookups: InvestmentJVEquity to
                                ' investment, ShareOfJVEquity to profit share, TaxOfJVEquity to
                                ' tax. Each stored value is matched on Fin_COA_Code. With no saved
                                ' row for the group, the lookups stay unselected.
                                cboInvestmentJVEquity.ReturnID(IsDBStrNull(.Item("InvestmentJVEquity")), "Fin_COA_Code")
                                cboPnlJVEquity.ReturnID(IsDBStrNull(.Item("ShareOfJVEquity")), "Fin_COA_Code")
                                cboTaxJVEquity.ReturnID(IsDBStrNull(.Item("TaxOfJVEquity")), "Fin_COA_Code")
                            End With
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any failure in setup or either query ends here and is not rethrown to the form.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks the lookups in fixed order and stops at the first empty one. At most one error icon
    ''' is shown: if investment and tax are both blank, only investment is flagged.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                      ByRef cboInvestmentJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPnlJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef cboTaxJVEquity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clearing first removes icons left over from an earlier validation pass.
            ErrorProvider.Clear()
            gf_Validate = True

            If cboInvestmentJVEquity.Text.Trim = "" Then
                ErrorProvider.SetError(cboInvestmentJVEquity, resourcesError.GetString("InvJVEquity"))
                Return False
            End If

            If cboPnlJVEquity.Text.Trim = "" Then
                ErrorProvider.SetError(cboPnlJVEquity, resourcesError.GetString("ShareOfJVEquity"))
                Return False
            End If

            If cboTaxJVEquity.Text.Trim = "" Then
                ErrorProvider.SetError(cboTaxJVEquity, resourcesError.GetString("TaxJVEquity"))
                Return False
            End If


        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Sends the Fin_COA_Code of each selected account. The audit insert and the stored procedure
    ''' either both commit or are both rolled back.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef cboInvestmentJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPnlJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef cboTaxJVEquity As DrateTix.FMerge_LookUp, _
                                      ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim sParamGroupCode, sParamInvestmentJVEquity, sParamPnLJVEquity, sParamTaxJVEquity As System.Data.SqlClient.SqlParameter
            Dim sFinIndustryCode, strProcedureName As String
            strProcedureName = "Finproc_M_GroupProfile_JVEquity_InsertUpdate"

            sParamGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sParamInvestmentJVEquity = New SqlClient.SqlParameter("@InvestmentJVEquity", SqlDbType.Int)
            sParamPnLJVEquity = New SqlClient.SqlParameter("@ShareOfJVEquity", SqlDbType.Int)
            sParamTaxJVEquity = New SqlClient.SqlParameter("@TaxOfJVEquity", SqlDbType.Int)

            ' The transaction opens before the audit insert so that the audit row and the settings
            ' change share one commit or rollback.
            gf_BeginTrans()
            sParamGroupCode.Value = gCompanyCode
            ' Reads the Fin_COA_Code column of the selected item rather than the displayed
            ' description, passed through IsDBNumberNothing.
            sParamInvestmentJVEquity.Value = IsDBNumberNothing(cboInvestmentJVEquity.Text("Fin_COA_Code"))
            sParamPnLJVEquity.Value = IsDBNumberNothing(cboPnlJVEquity.Text("Fin_COA_Code"))
            sParamTaxJVEquity.Value = IsDBNumberNothing(cboTaxJVEquity.Text("Fin_COA_Code"))

            ' The value returned for the company is logged in the audit call's sixth argument
            ' position, with action "Update".
            sFinIndustryCode = pclsGroupProfile.gf_RetrieveRecord(gCompanyCode)
            If gf_AuditTrialInsert(sFormName, "", "", "", "", sFinIndustryCode, "", "", "", _
                                   "", "", "", "", "", "Update", True, "") = False Then
                ' A failed audit rolls back and returns before the insert-or-update procedure ever
                ' runs.
                Call gf_RollbackTrans()
                gf_SaveRecord = False
                Return gf_SaveRecord
            End If
            Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                           strProcedureName, sParamGroupCode, sParamInvestmentJVEquity, _
                                           sParamPnLJVEquity, sParamTaxJVEquity)
            Call gf_CommitTrans()

        Catch ex As Exception
            ' Any exception from parameter building, auditing or the procedure undoes the whole
            ' transaction and reports False.
            gf_SaveRecord = False
            Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
End Class
