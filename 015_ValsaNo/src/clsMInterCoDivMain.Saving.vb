' Checks and saves one inter-company dividend record inside an FMergeBusiness.clsData subclass.
' gf_Validate rejects a code or description already used in the current group. gf_ValidateYLRecord
' refuses changes when a stored period of the record is year-locked. gf_SaveRecord opens one
' transaction and runs the saves in a fixed order: the main row first, whose new key is handed
' back, then the extra row, the journal grid, the two transfer grids, and the dividend payment and
' receipt parts only when the payment box is ticked. Any step that returns False rolls back the
' whole transaction.
Imports FMergeBusiness

Partial Public Class clsMInterCoDivMain
	Inherits FMergeBusiness.clsData

    '========================================================================================
    ' Class	            : clsMInterCoDivMain
    ' Procedure	        : gf_Validate
    ' Purpose	        : check de primary key of particular field is existed or not  
    ' Params	        : ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtOject As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer
    ' Return            : Boolean
    ' Date/Time	        : 
    ' Modify History	: None
    '========================================================================================
	Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean

		Dim sSql			As String
		Dim sData			As String
		Dim dsData			As DataSet
		Dim dtData			As DataTable
		
		Try

			' The result starts as True and only turns False on a duplicate or an exception, so a
			' query that returns no table also counts as valid.
			gf_Validate = True
            ' Clearing the provider first means a field that is no longer a duplicate loses its
            ' old error marker.
            ErrorProvider.Clear()

			sData = txtObjext.text

			' Doubling single quotes keeps a typed value such as O'Neil as one literal (O''Neil)
			' inside the hand-built SQL string.
			sData = sData.Replace("'", "''")

			' The search is limited to the current group, so the same code may exist in another
			' group without a conflict.
			sSql = "SELECT * FROM M_InterCoDiv_Main WITH (NOLOCK) WHERE GroupCode = '" & clsMInterCoDivMain.intGroupId & "' "

			'iType == 0 mean check existing of Code
			'iType == 1 mean check existing of Description 

			If iType = 0 Then
				' iType picks the column to compare: 0 tests Code, any other value tests
				' Description, and the same choice later picks the error text.
				sSql = sSql & " AND Code = '" & sData & "' "
			Else
				sSql = sSql & " AND Description = '" & sData & "' "
			End If
			
			' When an existing record is being edited, its own row is left out; otherwise saving
			' an unchanged code on record 15 would find record 15 itself and report a duplicate.
			If sFinCode <> "" Then
				' The fragment needs no leading space, because both earlier branches end their
				' text with a space.
				sSql = sSql & "AND Fin_InterCoDiv_Code <> '" & sFinCode.Replace("'", "''") & "'"
			End If
				
			dsData = clsConnection.gf_ExecuteDataset(sSql)
			
			With dsData
				If .Tables.Count > 0 Then
					dtData = .Tables(0)

					' Any matching row is enough to fail; the number of matches doesn't matter.
					If dtData.Rows.Count > 0 Then

						If iType = 0 Then
							' The error is attached to the text box that was checked, so the form
							' shows it beside the field the user typed.
							ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
						Else
							ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
						End If

						' Leaving here skips the rest of the With block and returns False with the
						' error marker still set.
						gf_Validate = False
						Exit Function
						
					End If

					dtData = Nothing
					
				End If
			End With

		Catch ex As Exception
			' An exception is reported through the shared handler and treated as invalid, so a
			' failed query never lets a duplicate through.
			gclsError.gf_ErrorHandler(ex, False)
			gf_Validate = False
		End Try
    End Function

    '' Check Year Lock
    '========================================================================================
    ' Class	            : clsMInterCoDivMain
    ' Procedure	        : gf_ValidateYLRecord
    ' Purpose	        : Check Year Lock Record 
    ' Params	        : ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef chkDivPayment As System.Windows.Forms.CheckBox
    ' Return            : Boolean
    ' Date/Time	        : 09 Aug 2013
    ' Modify History	: None
    '========================================================================================
    Public Function gf_ValidateYLRecord(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef sFinCode As String, ByRef bIsDelete As Boolean, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef chkDivPayment As System.Windows.Forms.CheckBox) As Boolean

        Dim sFincode_DeclarePeriod As String
        Dim sFincode_DivPayPeriod As String
        Dim bIsDivPay As Boolean
        Dim sSql As String
        Dim dsData As DataSet
        Dim dtData As DataTable
        Dim sMessage As String

        Try

            ' True is the default, so a missing row, or a row with IsDivPay off, passes unless an
            ' explicit lock check fails.
            gf_ValidateYLRecord = True

            ' An empty key means the record hasn't been saved yet, so it has no stored periods
            ' that could be locked.
            If sFinCode = "" Then Exit Function

            ' These defaults are used when no row is found, so the lock check then runs with
            ' period code "0".
            sFincode_DeclarePeriod = "0"
            sFincode_DivPayPeriod = "0"
            bIsDivPay = False

            dsData = New DataSet
            ' The periods are read from the stored row, not from the form, so the check protects
            ' the periods the record is saved under now.
            sSql = "SELECT Fin_DeclarePeriod_Code, IsDivPay, Fin_DivPayPeriod_Code FROM M_InterCoDiv_Main WITH (NOLOCK) WHERE Fin_InterCoDiv_Code = '" & sFinCode.Replace("'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSql)

            With dsData
                If .Tables.Count > 0 Then
                    dtData = .Tables(0)
                    If dtData.Rows.Count > 0 Then
                        ' These implicit conversions from the row items fail on a null column,
                        ' which sends control to the Catch and returns False.
                        sFincode_DeclarePeriod = dtData.Rows(0).Item("Fin_DeclarePeriod_Code")
                        bIsDivPay = dtData.Rows(0).Item("IsDivPay")
                        sFincode_DivPayPeriod = dtData.Rows(0).Item("Fin_DivPayPeriod_Code")

                    End If
                    dtData = Nothing
                End If
            End With

            sMessage = ""
            ' The declaration period is checked first, and its lock message is put on the period
            ' lookup; if it fails, the dividend payment period is never checked.
            If clsData.gf_ValidateYearLockRecord(sFincode_DeclarePeriod, bIsDelete, bIsDelete, sMessage) = False Then
                ErrorProvider.SetError(cboDeclarePeriod, sMessage)
                gf_ValidateYLRecord = False
                Exit Function
            End If

            ' The stored IsDivPay flag decides this second check, so a payment period is only
            ' checked when the saved record had payment on.
            If bIsDivPay = True Then
                sMessage = ""
                If clsData.gf_ValidateYearLockRecord(sFincode_DivPayPeriod, bIsDelete, bIsDelete, sMessage) = False Then
                    ' The message goes on the payment checkbox, since that control stands for the
                    ' whole payment section.
                    ErrorProvider.SetError(chkDivPayment, sMessage)
                    gf_ValidateYLRecord = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Unlike gf_Validate, errors here reach the handler with True as its second argument,
            ' and the record is treated as locked.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateYLRecord = False
        End Try

    End Function
    '========================================================================================
    ' Class	    : clsMInterCoDivMain
    ' Function	: gf_SaveRecord
    ' Purpose	: save data in the database
    ' Params	: ByRef sFinCode AS String, ByRef sFormName As String
    ' Return	: Boolean (True/False)
    ' Date/Time	: 05/02/2007
    ' Modify	: None
    '========================================================================================
    Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef sFormName As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef cboAggregateCode As DrateTix.FMerge_LookUp, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, ByRef chkDivPayment As System.Windows.Forms.CheckBox, ByRef cboDivPaymentPeriod As DrateTix.FMerge_LookUp, ByRef cboAccDiv As DrateTix.FMerge_LookUp, ByRef cboAccDivIncome As DrateTix.FMerge_LookUp, ByRef cboAccNCI As DrateTix.FMerge_LookUp, ByRef txtTotalPropDiv As DrateTix.FMerge_NumberBox, ByRef txtExRate As DrateTix.FMerge_NumberBox, ByRef cboAccAmtOwing As DrateTix.FMerge_LookUp, ByRef txtAmtOwing As DrateTix.FMerge_NumberBox, ByRef chkAmtOwing As System.Windows.Forms.CheckBox, ByRef txtTotalAmtOwing As DrateTix.FMerge_NumberBox, ByRef cboAccOtherPayable As DrateTix.FMerge_LookUp, ByRef txtOtherPayable As DrateTix.FMerge_NumberBox, ByRef chkOtherPayable As System.Windows.Forms.CheckBox, ByRef txtTotalOtherPayable As DrateTix.FMerge_NumberBox, ByRef cboAccAmtOwingBy As DrateTix.FMerge_LookUp, ByRef txtAmtOwningBy As DrateTix.FMerge_NumberBox, ByRef txtInvCoCurRate As DrateTix.FMerge_NumberBox, ByRef chkInvCoCurRate As System.Windows.Forms.CheckBox, ByRef txtTotalAmtOwningBy As DrateTix.FMerge_NumberBox, ByRef txtRemarks As DrateTix.FMerge_TextBox, ByRef dgvJournalEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgvCFTrfEntity As DrateTix.FMerge_DataGridViewEntry, ByRef dgvCFTrfGroup As DrateTix.FMerge_DataGridViewEntry, ByRef cboCFExtraDivPayIntEntSubCat As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayInvEntTranx As DrateTix.FMerge_LookUp, ByRef txtCFExtraDivPayInvEntAmt As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivPayInvEntExRate As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivPayInvEntLocalAmt As DrateTix.FMerge_NumberBox, ByRef cboCFExtraDivPayNCISubCat As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivPayNCITranx As DrateTix.FMerge_LookUp, ByRef txtCFExtraDivPayNCIAmt As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivPayNCIExRate As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivPayNCILocalAmt As DrateTix.FMerge_NumberBox, ByRef cboCFExtraDivRecIntEntSubCat As DrateTix.FMerge_LookUp, ByRef cboCFExtraDivRecInvEntTranx As DrateTix.FMerge_LookUp, ByRef txtCFExtraDivRecInvEntAmt As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivRecInvEntExRate As DrateTix.FMerge_NumberBox, ByRef txtCFExtraDivRecInvEntLocalAmt As DrateTix.FMerge_NumberBox, ByRef chkCFExtraDivPayInvEntExRate As System.Windows.Forms.CheckBox, ByRef chkCFExtraDivPayNCIExRate As System.Windows.Forms.CheckBox, ByRef chkCFExtraDivRecInvEntExRate As System.Windows.Forms.CheckBox) As Boolean

        ' sFncode carries the record key between the steps: it starts as the existing key, or is
        ' filled by gf_SaveMainRecord for a new record.
        Dim sFncode As String

		Try
			
			'BEGIN A TRANSACTION
			'=======================================================
			clsConnection.gf_BeginTrans()
			'=======================================================
			  
			sFncode = ""
			
			' For an edit the key is known up front; for a new record it stays empty until the
			' main insert returns the generated key.
			If sFinCode <> "" Then
				sFncode = sFinCode
			End If
			
			' sFinCode tells the main save whether to insert or update, and sFncode is passed
			' ByRef to receive the new key, which every later step uses.
			If gf_SaveMainRecord(sFinCode, sFormName, txtCode, txtDesc, cboEntity, cboInvestingCo, cboGroup, cboDeclarePeriod, txtAggregateCode2, cboAggregateCode, cboPercentageOfShareholding, chkDivPayment, cboDivPaymentPeriod, sFncode) = False Then
				clsConnection.gf_RollbackTrans()
				' Leaving without setting the result returns the Boolean default False, so the
				' caller sees a failed save after the rollback.
				Exit Function
			End If
			
			' The extra row depends on the main row's key, so it must come after
			' gf_SaveMainRecord; on an insert it only gets a valid key from there.
			If gf_SaveExtraRecord(sFncode, cboAccDiv, cboAccDivIncome, cboAccNCI, txtTotalPropDiv, txtExRate, cboAccAmtOwing, txtAmtOwing, chkAmtOwing, txtTotalAmtOwing, cboAccOtherPayable, txtOtherPayable, chkOtherPayable, txtTotalOtherPayable, cboAccAmtOwingBy, txtAmtOwningBy, txtInvCoCurRate, chkInvCoCurRate, txtTotalAmtOwningBy, txtRemarks) = False Then
				clsConnection.gf_RollbackTrans()
				Exit Function
			End If
			
			' The journal grid, then the entity and group transfer grids, are saved in turn under
			' the same key, and each failure rolls back everything done so far.
			If gf_SaveJrRecord(sFncode, dgvJournalEntry) = False Then
				clsConnection.gf_RollbackTrans()
				Exit Function
            End If

            If pf_SaveTrfEntity(sFncode, dgvCFTrfEntity) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If
            
			If pf_SaveTrfGroup(sFncode, dgvCFTrfGroup) = False Then
				clsConnection.gf_RollbackTrans()
				Exit Function
			End If

            ' The dividend payment and receipt sections are written only when payment is ticked,
            ' matching gf_SaveMainRecord, which stores period 0 when it is not.
            If chkDivPayment.Checked = True Then

                If pf_SaveDivPay(sFncode, cboCFExtraDivPayIntEntSubCat, cboCFExtraDivPayInvEntTranx, txtCFExtraDivPayInvEntAmt, txtCFExtraDivPayInvEntExRate, txtCFExtraDivPayInvEntLocalAmt, cboCFExtraDivPayNCISubCat, cboCFExtraDivPayNCITranx, txtCFExtraDivPayNCIAmt, txtCFExtraDivPayNCIExRate, txtCFExtraDivPayNCILocalAmt, chkCFExtraDivPayInvEntExRate, chkCFExtraDivPayNCIExRate) = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If

                If pf_SaveDivRec(sFncode, cboCFExtraDivRecIntEntSubCat, cboCFExtraDivRecInvEntTranx, txtCFExtraDivRecInvEntAmt, txtCFExtraDivRecInvEntExRate, txtCFExtraDivRecInvEntLocalAmt, chkCFExtraDivRecInvEntExRate) = False Then
                    clsConnection.gf_RollbackTrans()
                    Exit Function
                End If
            End If

            ' Commit happens only after every step has returned True, and only then is the result
            ' set to True.
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' The helpers catch their own exceptions and return False, so this Catch mainly covers
            ' the transaction calls; it still rolls back before the error is reported.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function
	
    '========================================================================================
    ' Class	    : clsMInterCoDivMain
    ' Function	: gf_SaveMainRecord
    ' Purpose	: save data in the table M_InterCoDiv_Main
    ' Params	: ByRef sFinCode AS String, ByRef sFormName As String
    ' Return	: Boolean (True/False)
    ' Date/Time	: 05/02/2007
    ' Modify	: None
    '========================================================================================
    Private Function gf_SaveMainRecord(ByRef sFinCode As String, ByRef sFormName As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboInvestingCo As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboDeclarePeriod As DrateTix.FMerge_LookUp, ByRef txtAggregateCode2 As DrateTix.FMerge_TextBox, ByRef cboAggregateCode As DrateTix.FMerge_LookUp, ByRef cboPercentageOfShareholding As DrateTix.FMerge_LookUp, ByRef chkDivPayment As System.Windows.Forms.CheckBox, ByRef cboDivPaymentPeriod As DrateTix.FMerge_LookUp, ByRef sReturnJournalCode As String) As Boolean

        Dim sParamGroupID As System.Data.SqlClient.SqlParameter
        Dim sParamCode As System.Data.SqlClient.SqlParameter
        Dim sParamDescription As System.Data.SqlClient.SqlParameter
        Dim sParamEntityCode As System.Data.SqlClient.SqlParameter
        Dim sParamInvestingCode As System.Data.SqlClient.SqlParameter
        Dim sParamSubGroupCode As System.Data.SqlClient.SqlParameter
        Dim sParamDeclarePeriodCode As System.Data.SqlClient.SqlParameter
        Dim sParamAggregateCode As System.Data.SqlClient.SqlParameter
        Dim sParamAggregateCode2 As System.Data.SqlClient.SqlParameter
        Dim sParamShareholdingPercentage As System.Data.SqlClient.SqlParameter
        Dim sParamDivPayment As System.Data.SqlClient.SqlParameter
        Dim sParamDivPaymentPeriod As System.Data.SqlClient.SqlParameter
        Dim sParamLogID As System.Data.SqlClient.SqlParameter
        Dim sParamReturnJourmalCode As System.Data.SqlClient.SqlParameter
        Dim sStoreProc As String
        Dim sAction As String
        Dim sOldValue As String
        Dim sAuditChange As String

        Try

            ' The result starts as True and only turns False through the delete check, the audit
            ' trail or an exception.
            gf_SaveMainRecord = True
            sAction = ""
            sAuditChange = ""
            sOldValue = ""

            'Parameter Object
            sParamGroupID = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' Each column gets a typed parameter, so the text and lookup values below go to the
            ' stored procedure without being written into SQL text.
            sParamCode = New System.Data.SqlClient.SqlParameter("@Code", SqlDbType.NVarChar)
            sParamDescription = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)
            sParamEntityCode = New System.Data.SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sParamInvestingCode = New System.Data.SqlClient.SqlParameter("@InvestingCo", SqlDbType.Int)
            sParamSubGroupCode = New System.Data.SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sParamDeclarePeriodCode = New System.Data.SqlClient.SqlParameter("@Fin_DeclarePeriod_Code", SqlDbType.Int)
            sParamAggregateCode = New System.Data.SqlClient.SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            ' This is the only text parameter given an explicit size; the other NVarChar
            ' parameters have none set.
            sParamAggregateCode2 = New System.Data.SqlClient.SqlParameter("@AggregateCode", SqlDbType.NVarChar, 100)
            sParamShareholdingPercentage = New System.Data.SqlClient.SqlParameter("@ShareholdingPercentage", SqlDbType.NVarChar)
            sParamDivPayment = New System.Data.SqlClient.SqlParameter("@IsDivPay", SqlDbType.Bit)
            sParamDivPaymentPeriod = New System.Data.SqlClient.SqlParameter("@Fin_DivPayPeriod_Code", SqlDbType.Int)
            sParamLogID = New System.Data.SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
            ' On an insert this parameter is the output that receives the generated key; the
            ' update branch below replaces it with an input key.
            sParamReturnJourmalCode = New System.Data.SqlClient.SqlParameter("@Fin_InterCoDiv_CodeReturn", SqlDbType.Int)

            ' An empty key is the only thing that decides between insert and update, the same rule
            ' gf_SaveRecord and gf_ValidateYLRecord rely on.
            If sFinCode = "" Then
                sStoreProc = "Finproc_M_InterCoDiv_MainInsert"
                ' Marking the parameter as Output is what lets its Value be read back after the
                ' procedure has run.
                sParamReturnJourmalCode.Direction = ParameterDirection.Output
                sParamReturnJourmalCode.Value = ""
                sParamReturnJourmalCode.Value = 0
                sAction = "Insert"

            Else
                ' The stored code is fetched before anything changes, so the audit text can
                ' compare the old code with the new one.
                gf_RetrieveRecord(sFinCode, sOldValue)

                If sOldValue <> txtCode.Text.Trim Then
                    ' For example, an old code A01 saved as A02 produces: Code has been change
                    ' from "A01" to "A02"; an unchanged code leaves the audit text empty.
                    sAuditChange = "Code has been change from """ & sOldValue & """ to """ & txtCode.Text.Trim & """"
                End If

                sStoreProc = "Finproc_M_InterCoDiv_MainUpdate"
                ' A new parameter object replaces the output one, so on update the key goes in as
                ' @Fin_InterCoDiv_Code and nothing is read back.
                sParamReturnJourmalCode = New System.Data.SqlClient.SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
                sParamReturnJourmalCode.Value = sFinCode
                ' gf_DeleteRecord is called with False before the update procedure runs; if it
                ' fails, the save stops and the caller rolls back.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    gf_SaveMainRecord = False
                    Exit Function
                End If

                sAction = "Update"

            End If

            ' Group and login come from shared clsData state, not from the form, so the record is
            ' always stamped with the current session's group and user.
            sParamGroupID.Value = clsData.GroupId
            sParamCode.Value = txtCode.Text.Trim
            sParamDescription.Value = txtDesc.Text.Trim
            ' Each lookup is read through its Text property keyed by a column name, giving the
            ' code column of the chosen entity or period.
            sParamEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sParamInvestingCode.Value = cboInvestingCo.Text("Fin_Entity_Main_Code")
            sParamSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            sParamDeclarePeriodCode.Value = cboDeclarePeriod.Text("Fin_Period_Code")
            sParamAggregateCode.Value = cboAggregateCode.Text("Fin_Entity_Main_Code")
            sParamAggregateCode2.Value = Trim(clsExtended.IsDBStrNull(txtAggregateCode2.Text))
            sParamShareholdingPercentage.Value = cboPercentageOfShareholding.Text
            sParamDivPayment.Value = chkDivPayment.Checked

            ' With payment off, the period is stored as 0, the same value gf_ValidateYLRecord
            ' falls back to.
            If chkDivPayment.Checked = True Then
                sParamDivPaymentPeriod.Value = cboDivPaymentPeriod.Text("Fin_Period_Code")
            Else
                sParamDivPaymentPeriod.Value = 0
            End If

            sParamLogID.Value = clsData.LoginId

            ' The audit entry is written before the stored procedure, in the same transaction, so
            ' a failed audit stops the save and a later rollback also removes the audit row.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sParamCode.Value, "", "", "", "", "", "", "", "", sAuditChange, sAction, True, "") = False Then
                gf_SaveMainRecord = False
                Exit Function
            End If

            ' Every parameter goes in one call; the update procedure receives the key under the
            ' name set in the update branch.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, sParamGroupID, sParamCode, sParamDescription, sParamEntityCode, sParamInvestingCode, sParamSubGroupCode, sParamDeclarePeriodCode, sParamAggregateCode, sParamAggregateCode2, sParamShareholdingPercentage, sParamDivPayment, sParamDivPaymentPeriod, sParamLogID, sParamReturnJourmalCode)

            ' Only an insert has an output key to return; for an update the caller's sFncode
            ' already holds the existing key.
            If sFinCode = "" Then
                sReturnJournalCode = sParamReturnJourmalCode.Value
            End If

        Catch ex As Exception
            ' The exception is reported here and the method returns False, which makes
            ' gf_SaveRecord roll back the transaction.
            gf_SaveMainRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    '========================================================================================
    ' Class	    : clsMInterCoDivMain
    ' Function	: gf_SaveExtraRecord
    ' Purpose	: save data in the table M_InterCoDiv_extra
    ' Params	: ByRef sFinCode AS String
    ' Return	: Boolean (True/False)
    ' Date/Time	: 05/02/2007
    ' Modify	: None
    '========================================================================================
    Private Function gf_SaveExtraRecord(ByRef sFinCode As String, ByRef cboAccDiv As DrateTix.FMerge_LookUp, ByRef cboAccDivIncome As DrateTix.FMerge_LookUp, ByRef cboAccNCI As DrateTix.FMerge_LookUp, ByRef txtTotalPropDiv As DrateTix.FMerge_NumberBox, ByRef txtExRate As DrateTix.FMerge_NumberBox, ByRef cboAccAmtOwing As DrateTix.FMerge_LookUp, ByRef txtAmtOwing As DrateTix.FMerge_NumberBox, ByRef chkAmtOwing As System.Windows.Forms.CheckBox, ByRef txtTotalAmtOwing As DrateTix.FMerge_NumberBox, ByRef cboAccOtherPayable As DrateTix.FMerge_LookUp, ByRef txtOtherPayable As DrateTix.FMerge_NumberBox, ByRef chkOtherPayable As System.Windows.Forms.CheckBox, ByRef txtTotalOtherPayable As DrateTix.FMerge_NumberBox, ByRef cboAccAmtOwingBy As DrateTix.FMerge_LookUp, ByRef txtAmtOwningBy As DrateTix.FMerge_NumberBox, ByRef txtInvCoCurRate As DrateTix.FMerge_NumberBox, ByRef chkInvCoCurRate As System.Windows.Forms.CheckBox, ByRef txtTotalAmtOwningBy As DrateTix.FMerge_NumberBox, ByRef txtRemarks As DrateTix.FMerge_TextBox) As Boolean

        Dim sParamJournalCode As System.Data.SqlClient.SqlParameter
        Dim sParamAccDiv As System.Data.SqlClient.SqlParameter
        Dim sParamAccDivIncome As System.Data.SqlClient.SqlParameter
        Dim sParamAccNCI As System.Data.SqlClient.SqlParameter
        Dim sParamTotalPropDiv As System.Data.SqlClient.SqlParameter
        Dim sParamExRate As System.Data.SqlClient.SqlParameter
        Dim sParamAccAmtOwing As System.Data.SqlClient.SqlParameter
        Dim sParamAmtOwing As System.Data.SqlClient.SqlParameter
        Dim sParamChkAmtOwing As System.Data.SqlClient.SqlParameter
        Dim sParamLocalAmtOwing As System.Data.SqlClient.SqlParameter
        Dim sParamAccOtherPayable As System.Data.SqlClient.SqlParameter
        Dim sParamOtherPayable As System.Data.SqlClient.SqlParameter
        Dim sParamChkOtherPayable As System.Data.SqlClient.SqlParameter
        Dim sParamLocalOtherPayable As System.Data.SqlClient.SqlParameter
        Dim sParamAccAmtOwingBy As System.Data.SqlClient.SqlParameter
        Dim sParamAmtOwningBy As System.Data.SqlClient.SqlParameter
        Dim sParamInvCoCurRate As System.Data.SqlClient.SqlParameter
        Dim sParamChkInvCoCurRate As System.Data.SqlClient.SqlParameter
        Dim sParamLocalAmtOwingBy As System.Data.SqlClient.SqlParameter
        Dim sParamRemarks As System.Data.SqlClient.SqlParameter
        Dim sStoreProc As String

        Try

            ' The result starts as True, so only an exception during parameter setup or execution
            ' makes this step fail.
            gf_SaveExtraRecord = True

            'Parameter Object
            sParamJournalCode = New System.Data.SqlClient.SqlParameter("@Fin_InterCoDiv_Code", SqlDbType.Int)
            ' Account lookups are read by their Fin_COA_Code column and bound as integer
            ' chart-of-account codes.
            sParamAccDiv = New System.Data.SqlClient.SqlParameter("@Fin_Interim_COA_Code", SqlDbType.Int)
            sParamAccDivIncome = New System.Data.SqlClient.SqlParameter("@Fin_DivInc_COA_Code", SqlDbType.Int)
            sParamAccNCI = New System.Data.SqlClient.SqlParameter("@Fin_NCI_COA_Code", SqlDbType.Int)
            sParamTotalPropDiv = New System.Data.SqlClient.SqlParameter("@PropDivAmt", SqlDbType.Decimal)
            sParamExRate = New System.Data.SqlClient.SqlParameter("@PropDivExRate", SqlDbType.Decimal)
            sParamAccAmtOwing = New System.Data.SqlClient.SqlParameter("@Fin_AmtOwn_COA_Code", SqlDbType.Int)
            sParamAmtOwing = New System.Data.SqlClient.SqlParameter("@AmtOwn", SqlDbType.Decimal)
            sParamChkAmtOwing = New System.Data.SqlClient.SqlParameter("@AmtOwnEdit", SqlDbType.Bit)
            sParamLocalAmtOwing = New System.Data.SqlClient.SqlParameter("@LocalAmtOwn", SqlDbType.Decimal)
            sParamAccOtherPayable = New System.Data.SqlClient.SqlParameter("@Fin_OtherPay_COA_Code", SqlDbType.Int)
            sParamOtherPayable = New System.Data.SqlClient.SqlParameter("@OtherPayAmt", SqlDbType.Decimal)
            sParamChkOtherPayable = New System.Data.SqlClient.SqlParameter("@OtherPayEdit", SqlDbType.Bit)
            sParamLocalOtherPayable = New System.Data.SqlClient.SqlParameter("@LocalOtherPay", SqlDbType.Decimal)
            sParamAccAmtOwingBy = New System.Data.SqlClient.SqlParameter("@Fin_AmtOwnBy_COA_Code", SqlDbType.Int)
            sParamAmtOwningBy = New System.Data.SqlClient.SqlParameter("@AmtOwnBy", SqlDbType.Decimal)
            sParamInvCoCurRate = New System.Data.SqlClient.SqlParameter("@AmtOwnByRate", SqlDbType.Decimal)
            sParamChkInvCoCurRate = New System.Data.SqlClient.SqlParameter("@AmtOwnByEdit", SqlDbType.Bit)
            sParamLocalAmtOwingBy = New System.Data.SqlClient.SqlParameter("@LocalAmtOwnBy", SqlDbType.Decimal)
            sParamRemarks = New System.Data.SqlClient.SqlParameter("@Remarks", SqlDbType.NVarChar)

            ' The insert procedure is used for new and existing records alike; for an update, the
            ' only earlier step on the key is the gf_DeleteRecord call in gf_SaveMainRecord.
            sStoreProc = "Finproc_M_InterCoDiv_ExtraInsert"
            ' The key arrives as a string and is bound to an Int parameter, so it must hold a
            ' number: either the existing key or the one just returned by the main insert.
            sParamJournalCode.Value = sFinCode
            sParamAccDiv.Value = cboAccDiv.Text("Fin_COA_Code")
            sParamAccDivIncome.Value = cboAccDivIncome.Text("Fin_COA_Code")
            sParamAccNCI.Value = cboAccNCI.Text("Fin_COA_Code")
            ' Amount and rate boxes are passed through clsExtended.IsDBNumberNull before they are
            ' bound to Decimal parameters.
            sParamTotalPropDiv.Value = clsExtended.IsDBNumberNull(txtTotalPropDiv.Text)
            sParamExRate.Value = clsExtended.IsDBNumberNull(txtExRate.Text)
            sParamAccAmtOwing.Value = cboAccAmtOwing.Text("Fin_COA_Code")
            sParamAmtOwing.Value = clsExtended.IsDBNumberNull(txtAmtOwing.Text)
            ' Each checkbox state goes into the Bit parameter that sits next to its amount; the
            ' order here follows the parameter list of the call below.
            sParamChkAmtOwing.Value = chkAmtOwing.Checked
            sParamLocalAmtOwing.Value = clsExtended.IsDBNumberNull(txtTotalAmtOwing.Text)
            sParamAccOtherPayable.Value = cboAccOtherPayable.Text("Fin_COA_Code")
            sParamOtherPayable.Value = clsExtended.IsDBNumberNull(txtOtherPayable.Text)
            sParamChkOtherPayable.Value = chkOtherPayable.Checked
            sParamLocalOtherPayable.Value = clsExtended.IsDBNumberNull(txtTotalOtherPayable.Text)
            sParamAccAmtOwingBy.Value = cboAccAmtOwingBy.Text("Fin_COA_Code")
            sParamAmtOwningBy.Value = clsExtended.IsDBNumberNull(txtAmtOwningBy.Text)
            sParamInvCoCurRate.Value = clsExtended.IsDBNumberNull(txtInvCoCurRate.Text)
            sParamChkInvCoCurRate.Value = chkInvCoCurRate.Checked
            sParamLocalAmtOwingBy.Value = clsExtended.IsDBNumberNull(txtTotalAmtOwningBy.Text)
            ' Remarks go through clsExtended.IsDBStrNull, as the aggregate code does in
            ' gf_SaveMainRecord.
            sParamRemarks.Value = clsExtended.IsDBStrNull(txtRemarks.Text)

            ' This call runs inside the transaction opened by gf_SaveRecord, so a later failed
            ' step also rolls back this row.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoreProc, sParamJournalCode, sParamAccDiv, sParamAccDivIncome, sParamAccNCI, sParamTotalPropDiv, sParamExRate, sParamAccAmtOwing, sParamAmtOwing, sParamChkAmtOwing, sParamLocalAmtOwing, sParamAccOtherPayable, sParamOtherPayable, sParamChkOtherPayable, sParamLocalOtherPayable, sParamAccAmtOwingBy, sParamAmtOwningBy, sParamInvCoCurRate, sParamChkInvCoCurRate, sParamLocalAmtOwingBy, sParamRemarks)

        Catch ex As Exception
            ' On failure the error is reported here, and gf_SaveRecord then rolls back the main
            ' row written earlier.
            gf_SaveExtraRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

End Class
