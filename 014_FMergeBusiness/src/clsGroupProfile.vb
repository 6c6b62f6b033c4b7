' Keeps the current company's M_GroupProfile row in step with a large settings screen. Loading
' points ten account lookups and the currency lookup at the rows of gCompanyCode, copies the saved
' profile into the controls and shows licence figures. Validation stops at the first missing
' required value and brings its tab forward. Saving writes every field back with one parameterised
' UPDATE. Saving and deleting both write an audit entry first, inside a transaction that is rolled
' back if the audit or the change fails. The class also writes group markers to M_SystemSetting
' and adds M_Segmentation rows for a new group's account types.
Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' Screen logic for the group profile (M_GroupProfile): the group's name and contacts, its
''' segments, its default accounts and currency, and how often cash flow and transactions are
''' entered. Also sets up the segmentation of a new group's account types.
''' </summary>
Public Class clsGroupProfile
    Inherits clsData

    ''' <summary>
    ''' The chart-of-accounts query every account lookup of the screen shares.
    ''' </summary>
    Private Const sSQLAccLookUp As String = "SELECT M_COA_LevelFour.Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour WITH (NOLOCK)"

    Public Overrides Function gf_DeleteRecord() As Boolean
        Try
            ' Reports True unless the audit fails or something throws.
            gf_DeleteRecord = True
            ' The group code goes to the delete procedure as an Int parameter.
            Dim sParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            sParamGroupCode.Value = gCompanyCode
            gf_BeginTrans()
            ' The name for the audit entry is read before the delete, while the row still exists.
            ' If that read fails, it reports its own error and the audit gets an empty name.
            If gf_AuditTrialInsert("M_GroupProfile", "", "", "", "", gf_RetrieveRecord(CStr(gCompanyCode)), "", "", "", _
                                   "", "", "", "", "", "Delete", True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If
            ' The delete runs only after a successful audit insert and in the same transaction, so
            ' a failed delete also undoes the audit entry.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_M_GroupProfileDelete", sParamGroupCode)
            gf_CommitTrans()
        Catch ex As Exception
            gf_DeleteRecord = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' The name of the group sGroupCode, or "" when there is none.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByVal sGroupCode As String) As String
        Try
            ' Starts empty, so a missing group yields an empty name.
            gf_RetrieveRecord = ""
            Dim sParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            ' The string is converted to Int when the command runs; a non-numeric code throws, is
            ' reported, and gives an empty name.
            sParamGroupCode.Value = sGroupCode
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_M_GroupProfileSelect", sParamGroupCode)
            ' Checks both the table count and the row count, so an absent result set and an empty
            ' one both give an empty name.
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                gf_RetrieveRecord = IsDBStrNull(ds.Tables(0).Rows(0).Item("GroupName"))
            End If
        Catch ex As Exception
            gf_RetrieveRecord = ""
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Points the lookups at the group's accounts and currencies, shows the saved profile and the
    ''' entities the licence allows, used and left.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtGroupName As FMerge_TextBox, ByRef txtFinancialController As FMerge_TextBox, _
                                               ByRef txtAccountantInCharge As FMerge_TextBox, ByRef txtAccountExecutive As FMerge_TextBox, _
                                               ByRef txtAddress As FMerge_TextBox, ByRef txtTelephoneNo As FMerge_TextBox, ByRef txtFaxNo As FMerge_TextBox, _
                                               ByRef chkIndustries As CheckBox, ByRef chkCustomerLocation As CheckBox, ByRef chkCustomerAssets As CheckBox, _
                                               ByRef cboRetainEarningAcc As FMerge_LookUp, ByRef cboCurProfitLossAcc As FMerge_LookUp, _
                                               ByRef cboMiscAcc As FMerge_LookUp, ByRef cboCurrency As FMerge_LookUp, ByRef cboExchange As FMerge_LookUp, _
                                               ByRef rbtnYear As RadioButton, ByRef rbtnQuarter As RadioButton, ByRef rbtnPeriod As RadioButton, _
                                               ByRef cboAcqCurProfitLossAcc As FMerge_LookUp, ByRef cboRealised As FMerge_LookUp, _
                                               ByRef cboAsscociateDebit As FMerge_LookUp, ByRef cboAssociateCredit As FMerge_LookUp, _
                                               ByRef rbtnTransYear As RadioButton, ByRef rbtnTransQuarter As RadioButton, ByRef rbtnTransPeriod As RadioButton, _
                                               ByRef cboTaxAssociate As FMerge_LookUp, ByRef CboOpMisc As FMerge_LookUp, _
                                               ByRef txtMaxEntityAllow As FMerge_NumberBox, ByRef txtEntityUsed As FMerge_NumberBox, _
                                               ByRef txtAvailableEntity As FMerge_NumberBox, ByRef chkPostEquityMovement As CheckBox) As Boolean
        Try
            gf_IntializeForm = True

            ' All ten account lookups get identical settings, each limited to the level-four
            ' chart-of-accounts rows of the current group. A new account lookup has to be added to
            ' this array to get them.
            For Each cbo As FMerge_LookUp In New FMerge_LookUp() {cboRetainEarningAcc, cboCurProfitLossAcc, cboMiscAcc, cboExchange, cboAcqCurProfitLossAcc, _
                                                                  cboRealised, cboAsscociateDebit, cboAssociateCredit, cboTaxAssociate, CboOpMisc}
                With cbo
                    .ConnectionString = strConnection
                    .SetQuerry = sSQLAccLookUp
                    ' The group code is joined into the filter text; code 7 gives WHERE
                    ' M_COA_LevelFour.GroupCode = '7'.
                    .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "'"
                    .ReturnValue = "Description"
                    .assemblyName = "ObreRix"
                    .AddFormName = "M_COA_LevelFour"
                End With
            Next

            ' The currency lookup has its own query and the same group filter, without the
            ' assembly and form settings the account lookups get.
            With cboCurrency
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_CurrencyCode, CurrencyCode, Description FROM M_Currency WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

            ' The code goes in as text here, while the delete and the name lookup send it as Int.
            Dim sParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            sParamGroupCode.Value = CStr(gCompanyCode)
            Dim ds As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, "SELECT * FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = @GroupCode", sParamGroupCode)
            If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                ' Only the first row is read. A column name missing from the result throws, leaves
                ' the later controls unfilled and makes the form report False.
                With ds.Tables(0).Rows(0)
                    txtGroupName.Text = IsDBStrNull(.Item("GroupName"))
                    txtFinancialController.Text = IsDBStrNull(.Item("FinControler"))
                    txtAccountantInCharge.Text = IsDBStrNull(.Item("AccInCharge"))
                    txtAccountExecutive.Text = IsDBStrNull(.Item("AccExecutive"))
                    txtAddress.Text = IsDBStrNull(.Item("Address1"))
                    txtTelephoneNo.Text = IsDBStrNull(.Item("TelephoneNo"))
                    txtFaxNo.Text = IsDBStrNull(.Item("FaxNo"))
                    chkIndustries.Checked = IsDBBoolNull(.Item("IndustrySegment"))
                    chkCustomerLocation.Checked = IsDBBoolNull(.Item("CountryLocationSegment"))
                    chkCustomerAssets.Checked = IsDBBoolNull(.Item("CountryCustomerSegment"))
                    ' Each lookup is handed the saved key and the column it is matched in:
                    ' Fin_COA_Code for accounts, Fin_CurrencyCode for the currency.
                    cboRetainEarningAcc.ReturnID(IsDBStrNull(.Item("RetainEarning")), "Fin_COA_Code")
                    cboCurProfitLossAcc.ReturnID(IsDBStrNull(.Item("CurrentPL")), "Fin_COA_Code")
                    cboMiscAcc.ReturnID(IsDBStrNull(.Item("MiscAcc")), "Fin_COA_Code")
                    cboExchange.ReturnID(IsDBStrNull(.Item("ExDifference")), "Fin_COA_Code")
                    cboAcqCurProfitLossAcc.ReturnID(IsDBStrNull(.Item("CurrentPLPreAcq")), "Fin_COA_Code")
                    cboRealised.ReturnID(IsDBStrNull(.Item("DisposalRealised")), "Fin_COA_Code")
                    cboAsscociateDebit.ReturnID(IsDBStrNull(.Item("AssociateDebit")), "Fin_COA_Code")
                    cboAssociateCredit.ReturnID(IsDBStrNull(.Item("AssociateCredit")), "Fin_COA_Code")
                    cboTaxAssociate.ReturnID(IsDBStrNull(.Item("TaxOfAssociates")), "Fin_COA_Code")
                    CboOpMisc.ReturnID(IsDBStrNull(.Item("MiscAcc_Open")), "Fin_COA_Code")
                    cboCurrency.ReturnID(IsDBStrNull(.Item("Fin_CurrencyCode")), "Fin_CurrencyCode")
                    ' Transactions first: their handler clears the cash-flow choice.
                    rbtnTransYear.Checked = IsDBBoolNull(.Item("Trans_Year"))
                    rbtnTransQuarter.Checked = IsDBBoolNull(.Item("Trans_Quarter"))
                    rbtnTransPeriod.Checked = IsDBBoolNull(.Item("Trans_Period"))
                    rbtnYear.Checked = IsDBBoolNull(.Item("CashFlow_Year"))
                    rbtnQuarter.Checked = IsDBBoolNull(.Item("CashFlow_Quater"))
                    rbtnPeriod.Checked = IsDBBoolNull(.Item("CashFlow_Period"))
                    chkPostEquityMovement.Checked = IsDBBoolNull(.Item("PostEquityMovement"))
                End With
            End If

            Dim pclsSecurity As New FMergeSecurity.clsSecurity
            Dim pclsEntity As New clsEntity
            ' The used count comes from clsEntity and the limit from the licence object; a count
            ' that does not convert to Integer throws, and the form reports False.
            Dim iEntityUsed As Integer = CInt(pclsEntity.gf_RetrieveEntityCount())
            txtMaxEntityAllow.Text = CStr(pclsSecurity.EntityAllow)
            txtEntityUsed.Text = CStr(iEntityUsed)
            ' Available entities never drop below zero: with 10 allowed and 4 used it shows 6, and
            ' with 10 allowed and 12 used it shows 0.
            txtAvailableEntity.Text = CStr(Math.Max(0, pclsSecurity.EntityAllow - iEntityUsed))

        Catch ex As Exception
            ' After a failure part-way, the controls filled so far keep their new values.
            gf_IntializeForm = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' DBNull and Nothing both mean unset and give False, so a NULL flag leaves a check box cleared
    ''' or a radio button unchecked; a stored bit of 1 gives True.
    ''' </summary>
    Private Shared Function IsDBBoolNull(ByVal oValue As Object) As Boolean
        If IsDBNull(oValue) OrElse oValue Is Nothing Then Return False
        Return CBool(oValue)
    End Function

    ''' <summary>
    ''' True when the user's group may save (blnIsSave) or delete the group profile.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Try
            If blnIsSave Then
                ' Both rights are looked up under the same form key, GrpJVProfile, for the current
                ' user's group.
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("GrpJVProfile", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("GrpJVProfile", UserGroupId)
            End If
        Catch ex As Exception
            ' A failed check is reported and denies the action.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' The group name, every default account, the currency, a cash-flow and a
    ''' transaction frequency must be given; the first one missing is flagged and its tab shown.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtGroupName As FMerge_TextBox, _
                                          ByRef chkIndustries As CheckBox, ByRef chkCustomerLocation As CheckBox, ByRef chkCustomerAssets As CheckBox, _
                                          ByRef TabDetails As TabControl, ByRef cboRetainEarningAcc As FMerge_LookUp, ByRef cboCurProfitLossAcc As FMerge_LookUp, _
                                          ByRef cboAcqCurProfitLossAcc As FMerge_LookUp, ByRef cboRealised As FMerge_LookUp, ByRef cboMiscAcc As FMerge_LookUp, _
                                          ByRef cboExchange As FMerge_LookUp, ByRef cboCurrency As FMerge_LookUp, ByRef cboAsscociateDebit As FMerge_LookUp, _
                                          ByRef cboAssociateCredit As FMerge_LookUp, ByRef cboTaxAssociate As FMerge_LookUp, _
                                          ByRef rbtnYear As RadioButton, ByRef rbtnQuarter As RadioButton, ByRef rbtnPeriod As RadioButton, _
                                          ByRef rbtnTransYear As RadioButton, ByRef rbtnTransQuarter As RadioButton, ByRef rbtnTransPeriod As RadioButton, _
                                          ByRef CboOpMisc As FMerge_LookUp) As Boolean
        Try
            ' Old markers are cleared so that only the current first problem is flagged.
            ErrorProvider.Clear()
            ' Only the checks below can fail; the three segment check boxes are accepted in any
            ' state.
            gf_Validate = True

            ' A name made only of spaces counts as blank.
            If txtGroupName.Text.Trim = "" Then
                ErrorProvider.SetError(txtGroupName, resourcesError.GetString("CompanyNameBlank"))
                Return False
            End If

            ' The default accounts in the order the new company wizard checks them.
            Dim accounts() As FMerge_LookUp = {cboRetainEarningAcc, cboCurProfitLossAcc, cboAcqCurProfitLossAcc, cboRealised, cboExchange, cboCurrency, _
                                                CboOpMisc, cboMiscAcc, cboAsscociateDebit, cboAssociateCredit, cboTaxAssociate}
            ' keys runs parallel to accounts: entry i is the message for lookup i, so both arrays
            ' must change together. cboMiscAcc and CboOpMisc share MiscBlank, and the currency
            ' lookup is checked here among the accounts.
            Dim keys() As String = {"RetainBlank", "PLBlank", "PLAcqBlank", "RealDisposalBlank", "ExBlank", "CurBlank", _
                                    "MiscBlank", "MiscBlank", "AssDebitBlank", "AssCreditBlank", "AssShareOfTax"}
            For i As Integer = 0 To accounts.Length - 1
                If accounts(i).Text.Trim = "" Then
                    ' The tab is switched before the error is set, so the flagged control is on
                    ' screen.
                    pf_ShowTab(TabDetails, accounts(i))
                    ErrorProvider.SetError(accounts(i), resourcesError.GetString(keys(i)))
                    Return False
                End If
            Next

            ' At least one cash-flow frequency must be picked. The tab is found from rbtnYear,
            ' while the marker goes on rbtnPeriod.
            If Not (rbtnYear.Checked Or rbtnQuarter.Checked Or rbtnPeriod.Checked) Then
                pf_ShowTab(TabDetails, rbtnYear)
                ErrorProvider.SetError(rbtnPeriod, resourcesError.GetString("CashFlowSettingBlank"))
                Return False
            End If

            ' The same rule applies to the transaction frequency, checked only after the cash-flow
            ' one passes.
            If Not (rbtnTransYear.Checked Or rbtnTransQuarter.Checked Or rbtnTransPeriod.Checked) Then
                pf_ShowTab(TabDetails, rbtnTransYear)
                ErrorProvider.SetError(rbtnTransPeriod, resourcesError.GetString("TransSettingBlank"))
                Return False
            End If

        Catch ex As Exception
            ' An exception fails validation.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Selects the tab page that holds ctrl.
    ''' </summary>
    Private Sub pf_ShowTab(ByVal TabDetails As TabControl, ByVal ctrl As Control)
        ' Climbs the parent chain until it reaches a TabPage; a lookup inside a GroupBox on a page
        ' resolves through the GroupBox to that page.
        Dim parent As Control = ctrl.Parent
        While parent IsNot Nothing AndAlso Not TypeOf parent Is TabPage
            parent = parent.Parent
        End While
        ' A control on no tab page leaves the selected tab as it is.
        If parent IsNot Nothing Then TabDetails.SelectedTab = CType(parent, TabPage)
    End Sub

    ''' <summary>
    ''' Marks (blnStart) or clears the group in M_SystemSetting while it is deleted (iType 1) or its
    ''' profile updated (iType 2), so that no other workstation does the same meanwhile.
    ''' </summary>
    Public Sub gs_UpdateM_SystemSetting(ByRef blnStart As Boolean, ByRef iType As Integer)
        Try
            ' iType 1 picks the delete marker, and every other value picks the profile-update
            ' marker. The column name comes only from these two constants, so no other column can
            ' be written.
            Dim sColumn As String = If(iType = 1, "Fin_Delete_GroupCode", "Fin_UpdateGrpProfile_GroupCode")
            Dim sParamGroupCode As New SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
            ' Starting writes the current group code and finishing writes '0'; group 12 sets the
            ' marker to '12' and later back to '0'.
            sParamGroupCode.Value = If(blnStart, CStr(gCompanyCode), "0")
            ' The statement has no WHERE clause, so the marker lands on every M_SystemSetting row.
            ' A failure is reported but not passed to the caller.
            gf_ExecuteStoredProcedure(CommandType.Text, "UPDATE M_SystemSetting SET " & sColumn & " = @GroupCode", sParamGroupCode)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the profile of the current group with an audit entry, in one transaction.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef txtGroupName As FMerge_TextBox, ByRef txtFinancialController As FMerge_TextBox, _
                                            ByRef txtAccountantInCharge As FMerge_TextBox, ByRef txtAccountExecutive As FMerge_TextBox, _
                                            ByRef txtAddress As FMerge_TextBox, ByRef txtTelephoneNo As FMerge_TextBox, ByRef txtFaxNo As FMerge_TextBox, _
                                            ByRef chkIndustries As CheckBox, ByRef chkCustomerLocation As CheckBox, ByRef chkCustomerAssets As CheckBox, _
                                            ByRef cboRetainEarningAcc As FMerge_LookUp, ByRef cboCurProfitLossAcc As FMerge_LookUp, _
                                            ByRef cboMiscAcc As FMerge_LookUp, ByRef cboCurrency As FMerge_LookUp, ByRef cboExchange As FMerge_LookUp, _
                                            ByRef rbtnYear As RadioButton, ByRef rbtnQuarter As RadioButton, ByRef rbtnPeriod As RadioButton, _
                                            ByRef cboAcqCurProfitLossAcc As FMerge_LookUp, ByRef cboRealised As FMerge_LookUp, _
                                            ByRef cboAsscociateDebit As FMerge_LookUp, ByRef cboAssociateCredit As FMerge_LookUp, _
                                            ByRef rbtnTransYear As RadioButton, ByRef rbtnTransQuarter As RadioButton, ByRef rbtnTransPeriod As RadioButton, _
                                            ByRef cboTaxAssociate As FMerge_LookUp, ByRef CboOpMisc As FMerge_LookUp, ByRef chkPostEquityMovement As CheckBox) As Boolean
        Try
            ' Set first; a failed audit and the Catch are the only ways to False.
            gf_SaveRecord = True
            ' Only an existing row is updated. If none matches the group code, nothing is written
            ' and the save still reports True.
            Dim sSQL As String = "UPDATE M_GroupProfile SET GroupName = @GroupName, FinControler = @FinControler, AccInCharge = @AccInCharge, " & _
                                 "AccExecutive = @AccExecutive, Address1 = @Address1, TelephoneNo = @TelephoneNo, FaxNo = @FaxNo, " & _
                                 "IndustrySegment = @IndustrySegment, CountryLocationSegment = @CountryLocationSegment, CountryCustomerSegment = @CountryCustomerSegment, " & _
                                 "RetainEarning = @RetainEarning, CurrentPL = @CurrentPL, MiscAcc = @MiscAcc, Fin_CurrencyCode = @Fin_CurrencyCode, " & _
                                 "ExDifference = @ExDifference, CashFlow_Year = @CashFlow_Year, CashFlow_Quater = @CashFlow_Quater, CashFlow_Period = @CashFlow_Period, " & _
                                 "CurrentPLPreAcq = @CurrentPLPreAcq, DisposalRealised = @DisposalRealised, AssociateDebit = @AssociateDebit, " & _
                                 "AssociateCredit = @AssociateCredit, Trans_Year = @Trans_Year, Trans_Quarter = @Trans_Quarter, Trans_Period = @Trans_Period, " & _
                                 "TaxOfAssociates = @TaxOfAssociates, MiscAcc_Open = @MiscAcc_Open, PostEquityMovement = @PostEquityMovement, LoginId = @LoginId " & _
                                 "WHERE GroupCode = @GroupCode"
            ' Each placeholder in sSQL needs a parameter of the same name here. Only the group
            ' name is trimmed. Lookups pass their key column's value through IsDBNumberNothing,
            ' and the check boxes and radio buttons go in as booleans.
            Dim params() As SqlParameter = { _
                New SqlParameter("@GroupName", txtGroupName.Text.Trim), New SqlParameter("@FinControler", txtFinancialController.Text), _
                New SqlParameter("@AccInCharge", txtAccountantInCharge.Text), New SqlParameter("@AccExecutive", txtAccountExecutive.Text), _
                New SqlParameter("@Address1", txtAddress.Text), New SqlParameter("@TelephoneNo", txtTelephoneNo.Text), New SqlParameter("@FaxNo", txtFaxNo.Text), _
                New SqlParameter("@IndustrySegment", chkIndustries.Checked), New SqlParameter("@CountryLocationSegment", chkCustomerLocation.Checked), _
                New SqlParameter("@CountryCustomerSegment", chkCustomerAssets.Checked), _
                New SqlParameter("@RetainEarning", IsDBNumberNothing(cboRetainEarningAcc.Text("Fin_COA_Code"))), _
                New SqlParameter("@CurrentPL", IsDBNumberNothing(cboCurProfitLossAcc.Text("Fin_COA_Code"))), _
                New SqlParameter("@MiscAcc", IsDBNumberNothing(cboMiscAcc.Text("Fin_COA_Code"))), _
                New SqlParameter("@Fin_CurrencyCode", IsDBNumberNothing(cboCurrency.Text("Fin_CurrencyCode"))), _
                New SqlParameter("@ExDifference", IsDBNumberNothing(cboExchange.Text("Fin_COA_Code"))), _
                New SqlParameter("@CashFlow_Year", rbtnYear.Checked), New SqlParameter("@CashFlow_Quater", rbtnQuarter.Checked), _
                New SqlParameter("@CashFlow_Period", rbtnPeriod.Checked), _
                New SqlParameter("@CurrentPLPreAcq", IsDBNumberNothing(cboAcqCurProfitLossAcc.Text("Fin_COA_Code"))), _
                New SqlParameter("@DisposalRealised", IsDBNumberNothing(cboRealised.Text("Fin_COA_Code"))), _
                New SqlParameter("@AssociateDebit", IsDBNumberNothing(cboAsscociateDebit.Text("Fin_COA_Code"))), _
                New SqlParameter("@AssociateCredit", IsDBNumberNothing(cboAssociateCredit.Text("Fin_COA_Code"))), _
                New SqlParameter("@Trans_Year", rbtnTransYear.Checked), New SqlParameter("@Trans_Quarter", rbtnTransQuarter.Checked), _
                New SqlParameter("@Trans_Period", rbtnTransPeriod.Checked), _
                New SqlParameter("@TaxOfAssociates", IsDBNumberNothing(cboTaxAssociate.Text("Fin_COA_Code"))), _
                New SqlParameter("@MiscAcc_Open", IsDBNumberNothing(CboOpMisc.Text("Fin_COA_Code"))), _
                New SqlParameter("@PostEquityMovement", chkPostEquityMovement.Checked), _
                New SqlParameter("@LoginId", IsDBNumberNothing(gLoginId)), New SqlParameter("@GroupCode", IsDBNumberNothing(gCompanyCode))}

            ' The parameters are built before the transaction opens, so reading the controls
            ' happens outside it.
            gf_BeginTrans()
            ' The audit carries the new, trimmed name and comes first; if it fails, the
            ' transaction is rolled back before the UPDATE runs.
            If gf_AuditTrialInsert("M_GroupProfile", "", "", "", "", txtGroupName.Text.Trim, "", "", "", _
                                   "", "", "", "", "", "Update", True, "") = False Then
                gf_RollbackTrans()
                Return False
            End If
            ' The UPDATE joins the audit's transaction, so both are committed together.
            gf_ExecuteStoredProcedure(True, CommandType.Text, sSQL, params)
            gf_CommitTrans()

        Catch ex As Exception
            gf_SaveRecord = False
            ' An exception rolls back both the audit entry and the update.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds the segmentation row of a new group's account type, with the segments the group uses;
    ''' account type 80 (others) takes none.
    ''' </summary>
    Public Function pf_SegmentationSetup(ByVal sGroupCode As String, ByVal sFinAccountTypeCode As String, ByVal sAccountTypeCode As String, _
                                         ByRef chkIndustries As CheckBox, ByRef chkCustomerLocation As CheckBox, ByRef chkCustomerAssets As CheckBox) As Boolean
        Try
            ' Only the exact code 80 turns segmentation off: for 80, all three flags are stored as
            ' False whatever the boxes say. For any other code, such as 10 with only industries
            ' ticked, BusinessSegment is True and the other two are False.
            Dim bSegment As Boolean = (sAccountTypeCode <> "80")
            ' Missing codes are stored as empty strings via If(x, ""). The insert does not check
            ' for an existing row, so calling twice for one account type adds a second row.
            gf_ExecuteStoredProcedure(True, CommandType.Text, _
                "INSERT INTO M_Segmentation (GroupCode, Fin_AccountTypeCode, BusinessSegment, CustomerLocation, CustomerAssets) " & _
                "VALUES (@GroupCode, @Fin_AccountTypeCode, @BusinessSegment, @CustomerLocation, @CustomerAssets)", _
                New SqlParameter("@GroupCode", If(sGroupCode, "")), New SqlParameter("@Fin_AccountTypeCode", If(sFinAccountTypeCode, "")), _
                New SqlParameter("@BusinessSegment", bSegment And chkIndustries.Checked), _
                New SqlParameter("@CustomerLocation", bSegment And chkCustomerLocation.Checked), _
                New SqlParameter("@CustomerAssets", bSegment And chkCustomerAssets.Checked))
            ' True only after the insert ran without an exception.
            Return True
        Catch ex As Exception
            ' A failed insert is reported and yields False; nothing here rolls back.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

End Class
