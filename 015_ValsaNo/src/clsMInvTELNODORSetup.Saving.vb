' Validates and saves one setup record, made of a main row, an extra row and several sets of grid
' rows, all in one database transaction. The gf_Validate overloads and gf_ValidateYLRecord,
' gf_ValidateLinkSetup mark problems on the form through an ErrorProvider and return False.
' gf_SaveRecord opens the transaction and calls gf_SaveMainRecord first. That call yields the
' record code through sReturnJournalCode: on insert it is the new code from an output parameter,
' and on update it is the existing code. Every later save receives that code, and any False result
' or exception rolls the whole transaction back.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient


Partial Public Class clsMInvTELNODORSetup
    Inherits FMergeBusiness.clsData

#Region "Function"

    ''Function  : Validate input data processing
    ''Pre-requisite: -
    ''Returns       : True or False
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtObjext As FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Dim blnIsValid As Boolean, sSQL As String
        Dim ds As DataSet, dt As DataTable
        Dim sCode As String

        Try
            blnIsValid = True
            ' Clear removes every error mark on the provider, so when validators run one after
            ' another, each call erases the marks left by the one before.
            ErrorProvider.Clear()
            ' Single quotes are doubled so the typed value can sit inside a single-quoted SQL
            ' literal; for example AB'C becomes AB''C.
            sCode = txtObjext.Text : sCode = sCode.Replace("'", "''")
            ' The duplicate search is limited to rows of the current group, intGroupId.
            sSQL = "SELECT * FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE GroupCode = '" & intGroupId & "' "
            ' An iType of 0 checks the text against Code; any other value checks it against
            ' Description.
            If iType = 0 Then
                sSQL = sSQL & " AND Code = '" & sCode & "' "
            Else
                sSQL = sSQL & " AND Description = '" & sCode & "' "
            End If

            ' When an existing record is edited, its own code is excluded, so its unchanged code
            ' or description does not count as a duplicate; an empty sFinCode means a new record,
            ' so every row in the group counts.
            If sFinCode <> "" Then
                sSQL = sSQL & "AND Fin_InvTELNODORSetupCode <> '" & sFinCode.Replace("'", "''") & "'"
            End If

            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    ' Any matching row means the value is already used by another record in the
                    ' group.
                    If dt.Rows.Count > 0 Then
                        If iType = 0 Then
                            ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidCodeUsed"))
                        Else
                            ErrorProvider.SetError(txtObjext, resourcesError.GetString("InvalidDescriptionUsed"))
                        End If

                        blnIsValid = False
                        ' Exit Function returns the function's own default result, False, which
                        ' matches blnIsValid here.
                        Exit Function
                    End If
                    dt = Nothing
                End If
                ds = Nothing
            End With

            Return blnIsValid

        Catch ex As Exception
            ' A failed query is reported through the error handler and treated as invalid input.
            gclsError.gf_ErrorHandler(ex, False)

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks that a lookup has a selection; blnEntity only picks which message is shown.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboObj As FMerge_LookUp, ByRef blnEntity As Boolean) As Boolean
        Try
            ErrorProvider.Clear()

            gf_Validate = True
            ' Text made only of spaces counts as empty after Trim.
            If cboObj.Text.Trim = "" Then
                Dim err As String

                If blnEntity Then
                    err = resourcesError.GetString("InvalidcboEntity")
                Else
                    err = resourcesError.GetString("NoLevelFourCOA")
                End If

                ErrorProvider.SetError(cboObj, err)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            Return False
        End Try
    End Function

    ''Function  : Validate Y L Record
    ''Pre-requisite: -
    ''Returns       : True or False
    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim ds As DataSet, dt As DataTable
        ' sPeriod starts as "0", so if no row is found for sFinCode, the year-lock check runs
        ' against period "0".
        Dim sSQL As String, sPeriod As String = "0", sMsg As String

        Try
            gf_ValidateYLRecord = True

            ' A new record has no stored period yet, so the check is skipped and True is returned.
            If sFinCode = "" Then
                Exit Function
            End If

            ds = New DataSet
            sSQL = "SELECT Fin_Period_Code FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode = '" & sFinCode.Replace("'", "''") & "'"
            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' The period is read from the saved row, not from cboPeriod, so the lock
                        ' is judged on the period the record was last saved under.
                        sPeriod = CStr(dt.Rows(0).Item("Fin_Period_Code"))
                    End If
                    dt = Nothing
                End If
                ds = Nothing
            End With

            sMsg = ""
            ' bIsDelete is passed for both flag arguments; sMsg goes in empty, and whatever it
            ' holds afterwards becomes the error text on cboPeriod.
            If Not gf_ValidateYearLockRecord(sPeriod, bIsDelete, bIsDelete, sMsg) Then
                ErrorProvider.SetError(cboPeriod, sMsg)
                Return False
            End If

        Catch ex As Exception
            ' Exceptions are reported and the record is treated as failing the check.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYLRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the linked setup chosen in cboLinkSetup: it must not be the record itself, and its
    ''' period must not end later than this record's period.
    ''' </summary>
    Function gf_ValidateLinkSetup(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, ByRef cboLinkSetup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim sSQL As String
        Dim ds As DataSet, dt As DataTable
        Dim sEndDate, sTranxLinkEndDate As String

        Try
            ErrorProvider.Clear()
            gf_ValidateLinkSetup = True
            sEndDate = ""
            sTranxLinkEndDate = ""

            ds = New DataSet
            ' The self-link test applies only when editing, because a new record has no code yet.
            If sFinCode <> "" Then
                If cboLinkSetup.Text("Fin_InvTELNODORSetupCode") = sFinCode Then
                    ErrorProvider.SetError(cboLinkSetup, resourcesError.GetString("SameDataLink"))
                    gf_ValidateLinkSetup = False
                    Exit Function
                End If
            End If

            ' Gets the end date of the linked setup's period as text in SQL Server style 106 (day,
            ' short month name, four-digit year), trimmed of padding from char(25).
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(char(25), EndDate, 106))) " & _
                    "FROM M_InvTELNODORSetup_Main A WITH (NOLOCK) " & _
                    "INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                    "WHERE A.GroupCode = '" & GroupId & "' AND Fin_InvTELNODORSetupCode = '" & Replace(cboLinkSetup.Text("Fin_InvTELNODORSetupCode"), "'", "''") & "'"
            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        sEndDate = CStr(dt.Rows(0).Item(0))
                    End If
                    dt = Nothing
                End If
                ds = Nothing
            End With

            ds = New DataSet
            ' Gets the end date of the period selected for this record, in the same text format,
            ' so both values can be converted with CDate.
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(char(25), EndDate, 106))) " & _
                   "FROM M_Period WITH (NOLOCK) " & _
                   "WHERE GroupCode = '" & GroupId & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            ds = gf_ExecuteDataset(sSQL)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        sTranxLinkEndDate = CStr(dt.Rows(0).Item(0))
                    End If
                    dt = Nothing
                End If
                ds = Nothing
            End With

            ' The link is rejected when the linked setup's period ends after this record's period.
            ' If either query found no row, its string stays empty, CDate throws, and the Catch
            ' returns False.
            If CDate(sEndDate) > CDate(sTranxLinkEndDate) Then
                Dim sMsg As String
                sMsg = resourcesError.GetString("ErrLinkSetupDateLaterCurrentTranxDate")
                ErrorProvider.SetError(cboLinkSetup, sMsg)
                ' The same message is placed on both lookups, because the clash involves both
                ' selections.
                ErrorProvider.SetError(cboPeriod, sMsg)
                gf_ValidateLinkSetup = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

    ''Function  : Save all data
    ''Pre-requisite: - call gf_**()
    ''Returns       : True or False
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvTranx As FMerge_DataGridViewEntry, ByRef dgvSales As FMerge_DataGridViewEntry, ByRef dgvCost As FMerge_DataGridViewEntry, ByRef dgvUnrealProf As FMerge_DataGridViewEntry, ByRef dgvDTA As FMerge_DataGridViewEntry, ByRef cboSellingEntity As FMerge_LookUp, ByRef cboBuyingEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox, ByRef txtEstProjectValueBf As FMerge_NumberBox, ByRef txtAccProjectSalesBf As FMerge_NumberBox, ByRef txtEstProjectCostBf As FMerge_NumberBox, ByRef txtAccProjectCostBf As FMerge_NumberBox, ByRef cboSales As FMerge_LookUp, ByRef cboPurchaseOriCost As FMerge_LookUp, ByRef cboUnrealProf As FMerge_LookUp, ByRef txtUnrealProf As FMerge_NumberBox, ByRef txtUnrealProfReconBF As FMerge_NumberBox, ByRef cboTaxRateCategory As FMerge_LookUp, ByRef cboDeferTax As FMerge_LookUp, ByRef txtDeferTax As FMerge_NumberBox, ByRef cboTaxExp As FMerge_LookUp, ByRef cboInvestingCo As FMerge_LookUp, ByRef sFormName As String, ByRef chkLinkSetup As CheckBox, ByRef cboLinkSetup As FMerge_LookUp, ByRef cboTaxExpRealisation As FMerge_LookUp, ByRef dtblDisp As DataTable, ByRef chkCompleted As CheckBox) As Boolean

        Try
            ' The transaction covers every save below; each failing branch rolls it back before
            ' leaving, so no partial record is left.
            gf_BeginTrans()

            ' gf_SaveMainRecord fills this by reference, and every later save uses it as the
            ' parent record code.
            Dim sReturnJournalCode As String = ""

            If gf_SaveMainRecord(sFinCode, cboSellingEntity, cboBuyingEntity, cboPeriod, txtCode, txtDesc, sReturnJournalCode, cboInvestingCo, sFormName, chkLinkSetup, cboLinkSetup, chkCompleted) = False Then
                gf_RollbackTrans()
                ' Leaving here returns the function's default value, False, so the caller sees the
                ' save as failed.
                Exit Function
            End If

            If gf_SaveExtraRecord(sReturnJournalCode, txtEstProjectValueBf, txtAccProjectSalesBf, txtEstProjectCostBf, txtAccProjectCostBf, cboSales, cboPurchaseOriCost, cboUnrealProf, txtUnrealProf, txtUnrealProfReconBF, cboTaxRateCategory, cboDeferTax, txtDeferTax, cboTaxExp, cboTaxExpRealisation) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            ' Grids with no rows are skipped; they do not count as failures.
            If dgvTranx.Rows.Count > 0 Then
                If gf_SaveTranxRecord(sReturnJournalCode, dgvTranx) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ' Sales and cost grids are saved only for a setup that is not linked to another setup.
            If Not chkLinkSetup.Checked Then
                If dgvSales.Rows.Count > 0 Then
                    If gf_SaveSalesRecord(sReturnJournalCode, dgvSales) = False Then
                        gf_RollbackTrans()
                        Exit Function
                    End If
                End If

                If dgvCost.Rows.Count > 0 Then
                    If gf_SaveCostRecord(sReturnJournalCode, dgvCost) = False Then
                        gf_RollbackTrans()
                        Exit Function
                    End If
                End If
            End If

            If dgvUnrealProf.Rows.Count > 0 Then
                If gf_SaveUnrealProfRecord(sReturnJournalCode, dgvUnrealProf) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If

            If dgvDTA.Rows.Count > 0 Then
                If gf_SaveDTARecord(sReturnJournalCode, dgvDTA) = False Then
                    gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ' Link and disposal data are saved on every run, whatever the checkbox and grid
            ' states.
            If gf_SaveLinkRecord(sReturnJournalCode) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveDispRecord(sReturnJournalCode, dtblDisp) = False Then
                gf_RollbackTrans()
                Exit Function
            End If

            ' The commit happens only after every step has returned True.
            gf_CommitTrans()

            Return True

        Catch ex As Exception
            ' The rollback runs before the handler, so an exception in any step discards all
            ' earlier writes in this save.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''Function  : save into M_InvTELNODORSetup_Main table
    ''Pre-requisite: -
    ''Returns       : True or False
    Private Function gf_SaveMainRecord(ByRef sFinCode As String, ByRef cboSellingEntity As FMerge_LookUp, ByRef cboBuyingEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef txtCode As FMerge_TextBox, ByRef txtDesc As FMerge_TextBox, ByRef sReturnJournalCode As String, ByRef cboInvestingCo As FMerge_LookUp, ByRef sFormName As String, ByRef chkLinkSetup As CheckBox, ByRef cboLinkSetup As FMerge_LookUp, ByRef chkCompleted As CheckBox) As Boolean
        'modification 3 Mar 08
        Dim Fin_InvestingCo, _
            CompletedProj, _
            SellingEntity, BuyingEntity, _
            GroupCode, PeriodCode, _
            Code, Description As SqlParameter

        Dim Fin_LinkInvTELNODORSetupCode, IsAssociate, Fin_InvTELNODORSetupCodeReturn As SqlParameter

        Dim sOldField, sNewField As String
        Dim sOperation, sSQLName As String

        Try
            gf_SaveMainRecord = True
            sOperation = ""
            sOldField = ""
            sNewField = ""

            Code = New SqlParameter("@Code", SqlDbType.NVarChar)
            Description = New SqlParameter("@Description", SqlDbType.NVarChar)
            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            PeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            SellingEntity = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            BuyingEntity = New SqlParameter("@BuyingEntityCode", SqlDbType.Int)
            Fin_InvestingCo = New SqlParameter("@InvestingCo", SqlDbType.Int)
            Fin_LinkInvTELNODORSetupCode = New SqlParameter("@Fin_LinkInvTELNODORSetupCode", SqlDbType.Int)
            IsAssociate = New SqlParameter("@IsAssociate", SqlDbType.Bit)
            CompletedProj = New SqlParameter("@CompletedProj", SqlDbType.Bit)

            Fin_InvTELNODORSetupCodeReturn = New SqlParameter("@Fin_InvTELNODORSetupCodeReturn", SqlDbType.Int)

            ' An empty sFinCode means insert; the insert procedure hands back the new code through
            ' an output parameter.
            If sFinCode = "" Then
                sSQLName = "Finproc_M_InvTELNODORSetup_MainInsert"

                Fin_InvTELNODORSetupCodeReturn.Direction = ParameterDirection.Output
                Fin_InvTELNODORSetupCodeReturn.Value = ""
                ' The output parameter starts at 0; after execution its Value holds the code
                ' produced by the procedure.
                Fin_InvTELNODORSetupCodeReturn.Value = 0

                sOperation = "Insert"
            Else
                '2014.07.02
                If gf_RetrieveRecord(sFinCode, sNewField) = False Then
                    gf_SaveMainRecord = False
                    Exit Function
                End If
                ' When the code was changed, sOldField gets text such as Code has been change from
                ' "A1" to "B2", which goes to the audit trail.
                If sNewField <> txtCode.Text.Trim Then
                    sOldField = "Code has been change from """ & _
                            sNewField & """ to """ & _
                            txtCode.Text.Trim & """"
                End If

                sSQLName = "Finproc_M_InvTELNODORSetup_MainUpdate"

                ' On update this parameter is replaced by an input parameter that carries the
                ' existing code. The procedure receives @Fin_InvTELNODORSetupCode instead of the output
                ' parameter.
                Fin_InvTELNODORSetupCodeReturn = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
                Fin_InvTELNODORSetupCodeReturn.Value = sFinCode

                'delete record
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    gf_SaveMainRecord = False
                    Exit Function
                End If

                ' An update keeps the existing code, so later saves attach their rows to the same
                ' record.
                sReturnJournalCode = sFinCode

                sOperation = "Update"
            End If

            Code.Value = txtCode.Text.Trim
            Description.Value = txtDesc.Text.Trim
            GroupCode.Value = GroupId
            ' Period and entity codes are read from the lookups by column name.
            PeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            SellingEntity.Value = cboSellingEntity.Text("Fin_Entity_Main_Code")
            BuyingEntity.Value = cboBuyingEntity.Text("Fin_Entity_Main_Code")
            Fin_InvestingCo.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")

            If chkLinkSetup.Checked Then
                Fin_LinkInvTELNODORSetupCode.Value = cboLinkSetup.Text("Fin_InvTELNODORSetupCode")
            Else
                ' 0 is stored when the record is not linked to another setup.
                Fin_LinkInvTELNODORSetupCode.Value = 0
            End If

            ' Only the form named M_InvTELNODORSetup_Main saves IsAssociate as 0. Every other form
            ' saves it as 1.
            If sFormName = "M_InvTELNODORSetup_Main" Then
                IsAssociate.Value = 0
            Else
                IsAssociate.Value = 1
            End If

            ' The checkbox's Boolean state is sent as the bit value.
            CompletedProj.Value = chkCompleted.Checked

            ' The audit entry is written before the procedure runs, inside the same transaction;
            ' sOldField is non-empty only when an update changed the code.
            If Not gf_AuditTrialInsert(sFormName, "", "", "", Code.Value, "", "", "", "", "", "", "", "", sOldField, sOperation, True, "") Then
                gf_SaveMainRecord = False
                Exit Function
            End If

            'execute into   table
            Dim oSqlPrm(10) As SqlParameter
            oSqlPrm(0) = Code
            oSqlPrm(1) = Description
            oSqlPrm(2) = GroupCode
            oSqlPrm(3) = PeriodCode
            oSqlPrm(4) = SellingEntity
            oSqlPrm(5) = BuyingEntity
            oSqlPrm(6) = Fin_InvestingCo

            oSqlPrm(7) = Fin_LinkInvTELNODORSetupCode
            oSqlPrm(8) = IsAssociate

            oSqlPrm(9) = CompletedProj
            oSqlPrm(10) = Fin_InvTELNODORSetupCodeReturn
            ' The last slot is the output parameter on insert and the input code on update, so one
            ' array serves both procedures.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLName, oSqlPrm)

            ' Only an insert needs to read the output value; an update already set
            ' sReturnJournalCode to sFinCode.
            If sFinCode = "" Then
                sReturnJournalCode = CStr(Fin_InvTELNODORSetupCodeReturn.Value)
            End If

        Catch ex As Exception
            ' Any exception gives False, so gf_SaveRecord rolls the transaction back.
            gf_SaveMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''Function  : save into M_InvTELNODORSetup_Extra table
    ''Pre-requisite: -
    ''Returns       : True or False
    Private Function gf_SaveExtraRecord(ByRef sFinCode As String, ByRef txtEstProjectValueBf As FMerge_NumberBox, ByRef txtAccProjectSalesBf As FMerge_NumberBox, ByRef txtEstProjectCostBf As FMerge_NumberBox, ByRef txtAccProjectCostBf As FMerge_NumberBox, ByRef cboSales As FMerge_LookUp, ByRef cboPurchaseOriCost As FMerge_LookUp, ByRef cboUnrealProf As FMerge_LookUp, ByRef txtUnrealProf As FMerge_NumberBox, ByRef txtUnrealProfReconBF As FMerge_NumberBox, ByRef cboTaxRateCategory As FMerge_LookUp, ByRef cboDeferTax As FMerge_LookUp, ByRef txtDeferTax As FMerge_NumberBox, ByRef cboTaxExp As FMerge_LookUp, ByRef cboTaxExpRealisation As FMerge_LookUp) As Boolean

        ' Saves the extra row that holds brought-forward amounts, account codes and tax settings
        ' for the record code passed in.
        Dim Fin_InvTELNODORSetupCode, ProjectValueBf, ProjectSalesBF, EstProjectCostBf, AccProjectCostBf, Fin_SalesCode, Fin_PurchaseCostCode As SqlParameter
        Dim Fin_UnrealProfCode, UnrealProfAmt, UnrealProfRecognisedBF, Fin_TaxRateCatCode, Fin_DeferTaxCode, DeferTaxAmt, Fin_TaxExpensesCode, Fin_TaxExpCodeRealisation As SqlParameter
        Dim sSQLName As String

        Try
            gf_SaveExtraRecord = True

            ' The insert procedure runs for both new and edited records.
            sSQLName = "Finproc_M_InvTELNODORSetup_ExtraInsert"

            Fin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            ProjectValueBf = New SqlParameter("@ProjectValueBF", SqlDbType.Decimal)
            ProjectSalesBF = New SqlParameter("@ProjectSalesBF", SqlDbType.Decimal)
            EstProjectCostBf = New SqlParameter("@EstProjectCostBF", SqlDbType.Decimal)
            AccProjectCostBf = New SqlParameter("@AccProjectCostBF", SqlDbType.Decimal)
            Fin_SalesCode = New SqlParameter("@Fin_SalesCode", SqlDbType.Int)
            Fin_PurchaseCostCode = New SqlParameter("@Fin_PurchaseOriCostCode", SqlDbType.Int)
            Fin_UnrealProfCode = New SqlParameter("@Fin_UnrealProfCode", SqlDbType.Int)
            UnrealProfAmt = New SqlParameter("@UnrealProfAmt", SqlDbType.Decimal)
            UnrealProfRecognisedBF = New SqlParameter("@UnrealProfRecognisedBF", SqlDbType.Decimal)
            Fin_TaxRateCatCode = New SqlParameter("@Fin_TaxRateCatCode", SqlDbType.Int)
            Fin_DeferTaxCode = New SqlParameter("@Fin_DeferTaxCode", SqlDbType.Int)
            DeferTaxAmt = New SqlParameter("@DeferTaxAmt", SqlDbType.Decimal)
            Fin_TaxExpensesCode = New SqlParameter("@Fin_TaxExpensesCode", SqlDbType.Int)
            Fin_TaxExpCodeRealisation = New SqlParameter("@Fin_TaxExpCodeRealisation", SqlDbType.Int)

            'new value
            Fin_InvTELNODORSetupCode.Value = sFinCode
            ' Amount boxes go through IsDBNumberNull before being sent as decimal parameters.
            ProjectValueBf.Value = IsDBNumberNull(txtEstProjectValueBf.Text)
            ProjectSalesBF.Value = IsDBNumberNull(txtAccProjectSalesBf.Text)
            EstProjectCostBf.Value = IsDBNumberNull(txtEstProjectCostBf.Text)
            AccProjectCostBf.Value = IsDBNumberNull(txtAccProjectCostBf.Text)

            ' Account codes come from each lookup's Fin_COA_Code column; the tax rate category
            ' uses Fin_TaxRateCode instead.
            Fin_SalesCode.Value = cboSales.Text("Fin_COA_Code")
            Fin_PurchaseCostCode.Value = cboPurchaseOriCost.Text("Fin_COA_Code")
            Fin_UnrealProfCode.Value = cboUnrealProf.Text("Fin_COA_Code")
            UnrealProfAmt.Value = IsDBNumberNull(txtUnrealProf.Text)
            UnrealProfRecognisedBF.Value = IsDBNumberNull(txtUnrealProfReconBF.Text)
            Fin_TaxRateCatCode.Value = cboTaxRateCategory.Text("Fin_TaxRateCode")
            Fin_DeferTaxCode.Value = cboDeferTax.Text("Fin_COA_Code")
            DeferTaxAmt.Value = IsDBNumberNull(txtDeferTax.Text)
            Fin_TaxExpensesCode.Value = cboTaxExp.Text("Fin_COA_Code")

            Fin_TaxExpCodeRealisation.Value = cboTaxExpRealisation.Text("Fin_COA_Code")

            ' The fifteen parameters are passed one by one in the same order they were created.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLName, _
                                      Fin_InvTELNODORSetupCode, ProjectValueBf, ProjectSalesBF, EstProjectCostBf, AccProjectCostBf, _
                                      Fin_SalesCode, Fin_PurchaseCostCode, Fin_UnrealProfCode, UnrealProfAmt, UnrealProfRecognisedBF, _
                                      Fin_TaxRateCatCode, Fin_DeferTaxCode, DeferTaxAmt, Fin_TaxExpensesCode, Fin_TaxExpCodeRealisation)

        Catch ex As Exception
            ' A failure returns False, and the caller rolls back the main row saved earlier in the
            ' same transaction.
            gf_SaveExtraRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

End Class
