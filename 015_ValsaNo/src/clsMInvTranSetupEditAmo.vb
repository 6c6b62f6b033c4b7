''' <summary>
''' Sends an edited amortization setup to the Movement_Edit_InvTransSetup_AmortizedSchedule stored
''' procedure and hands back the schedule data set it returns. The values come from scalars and form
''' controls supplied by the caller. gf_ValidateBatchProcessUserSecurities checks the process
''' permission for the user group.
''' </summary>
Public Class clsMInvTranSetupEditAmo
    Inherits FMergeBusiness.clsData

#Region "Form Level Variables"
    Public pgTransactionYearType As String
#End Region


#Region "IData Functions"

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
    ''' Builds fifteen typed SQL parameters from the arguments and runs the stored procedure. The
    ''' returned DataSet replaces the caller's dsEditAmoAmortize through ByRef. It returns True
    ''' unless an exception occurs.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinEditAmoFinCode As String, ByRef iTotalUsefulLife As Integer, ByRef iPeriodLapse As Integer, ByRef iRemainUsefulLife As Integer, _
                                  ByRef numEditAmoBFAmount As Double, ByRef numEditAmoAdjustAmt As Double, ByRef sReviveFinPeriodCode As String, _
                                  ByRef txtEditAmoPerPeriod As DrateTix.FMerge_NumberBox, ByRef txtEditAmoLastPeriod As DrateTix.FMerge_NumberBox, _
                                  ByRef sFinTaxRateCode As String, ByRef numDeferTaxAdjAmt As Double, _
                                  ByRef dsEditAmoAmortize As DataSet, ByRef chkManualAmt As CheckBox, ByRef numDispAmoAmt As Double, ByRef numDispDTAAmt As Double) As Boolean
        Try
            gf_SaveRecord = True

            Dim strQuery As String = ""
            Dim strProcedureRef As String = "Movement_Edit_InvTransSetup_AmortizedSchedule"

            Dim parrGroupId As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parrFinEditAmoFinCode As New SqlClient.SqlParameter("@FinInvTranSetupCode", SqlDbType.Int)
            Dim parrUsefulLife As New SqlClient.SqlParameter("@UsefulLife", SqlDbType.Int)
            Dim parrPeriodLapse As New SqlClient.SqlParameter("@PeriodLapse", SqlDbType.Int)
            Dim parrRemainUsefulLife As New SqlClient.SqlParameter("@RemainUsefulLife", SqlDbType.Int)
            Dim parrUnaProfBF As New SqlClient.SqlParameter("@UnaProfBF", SqlDbType.Decimal)
            Dim parrUnProfAdjust As New SqlClient.SqlParameter("@UnProfAdjust", SqlDbType.Decimal)
            Dim parrFinEditPeriodCode As New SqlClient.SqlParameter("@FinEditPeriodCode", SqlDbType.Int)
            Dim parrPerPeriod As New SqlClient.SqlParameter("@PerPeriod", SqlDbType.Decimal)
            Dim parrLastPeriod As New SqlClient.SqlParameter("@LastPeriod", SqlDbType.Decimal)
            Dim parrManualPerAmt As New SqlClient.SqlParameter("@ManualPerAmt", SqlDbType.Bit)
            Dim parrFinTaxRate As New SqlClient.SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            Dim parrDeferTaxAmt As New SqlClient.SqlParameter("@DeferedTaxAmoutAdjust", SqlDbType.Decimal)
            Dim parrDispAmoAmt As New SqlClient.SqlParameter("@DispAmoAmt", SqlDbType.Decimal)
            Dim parrDispDTAAmt As New SqlClient.SqlParameter("@DispDTAAmt", SqlDbType.Decimal)

            ' GroupId is read from the inherited clsData state, not passed in by the caller.
            parrGroupId.Value = GroupId
            ' String codes are assigned to Int parameters, and the conversion happens when the
            ' command executes. A non-numeric code therefore raises an exception that the Catch
            ' below turns into a False result.
            parrFinEditAmoFinCode.Value = sFinEditAmoFinCode
            parrUsefulLife.Value = iTotalUsefulLife
            parrPeriodLapse.Value = iPeriodLapse
            parrRemainUsefulLife.Value = iRemainUsefulLife
            parrUnaProfBF.Value = numEditAmoBFAmount
            parrUnProfAdjust.Value = numEditAmoAdjustAmt
            parrFinEditPeriodCode.Value = sReviveFinPeriodCode
            ' The number boxes' raw Text is bound to Decimal parameters, so formatting in that
            ' text must be convertible at execution time.
            parrPerPeriod.Value = txtEditAmoPerPeriod.Text
            parrLastPeriod.Value = txtEditAmoLastPeriod.Text
            ' The checkbox state is sent as a Bit to mark per-period amounts as manually entered.
            parrManualPerAmt.Value = chkManualAmt.Checked
            parrFinTaxRate.Value = sFinTaxRateCode
            parrDeferTaxAmt.Value = numDeferTaxAdjAmt
            parrDispAmoAmt.Value = numDispAmoAmt
            parrDispDTAAmt.Value = numDispDTAAmt

            ' The SqlParameter array carries every parameter declared above, each bound by its @
            ' name.
            dsEditAmoAmortize = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedureRef, _
                                                                                New SqlClient.SqlParameter() {parrGroupId, parrFinEditAmoFinCode, parrUsefulLife, _
                                                                                                              parrPeriodLapse, parrRemainUsefulLife, parrUnaProfBF, parrUnProfAdjust, _
                                                                                                              parrFinEditPeriodCode, parrPerPeriod, parrLastPeriod, _
                                                                                                              parrManualPerAmt, parrFinTaxRate, parrDeferTaxAmt, _
                                                                                                              parrDispAmoAmt, parrDispDTAAmt})

        Catch ex As Exception
            ' On failure dsEditAmoAmortize keeps whatever the caller passed in.
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the user group's process permission for the form key, or False if the check throws.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("AdvInterCoSetup", FMergeBusiness.clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try
    End Function

End Class
