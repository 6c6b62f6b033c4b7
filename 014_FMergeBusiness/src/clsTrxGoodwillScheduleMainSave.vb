' Adds the main goodwill record of a schedule and passes on the saving of its account and result
' lines. The main save returns at once when a sub code is already present. Otherwise it writes an
' audit entry, calls the insert procedure, and reads the new code from an output parameter into
' both ByRef code arguments. Both sub-save routines hand their arguments, unchanged, to
' gf_SaveSub3Goodwill.
Imports System.Data.SqlClient
Imports DrateTix

Partial Public Class clsTrxGoodwillScheduleMain

    ''' <summary>
    ''' Saves the main goodwill record of a schedule through Finproc_Trx_Goodwill_Main_Insert, as
    ''' the piecemeal acquisition does, and hands back its new code in sFinGWSubCode. An existing
    ''' code (not 0) is kept and no main record is added. False when the audit entry fails.
    ''' </summary>
    Private Function gf_SaveGoodwill(ByRef sFinGoodwillCode As String, ByRef sGoodwillType As String, ByRef sTypeDescription As String, _
                                     ByRef intPeriod As Integer, ByRef sEntityCode As String, ByRef sEntityDescription As String, _
                                     ByRef intScheduleCode As Integer, ByRef sFinInvCompCode As String, ByRef objInvCompDescription As Object, _
                                     ByRef numShareholdingPercent As Double, ByRef numAdditionalPercent As Double, ByRef numCost As Double, _
                                     ByRef numDisposalProceed As Double, ByRef intGoodwillCOACode As Integer, ByRef numGoodwillAmt As Double, _
                                     ByRef numGoodwillRate As Double, ByRef numGoodwillForexAmt As Double, ByRef numWrittenOff As Double, _
                                     ByRef numGoodwillAmortised As Double, ByRef numReserveConsolidation As Double, ByRef numGainLossDisposal As Double, _
                                     ByRef numGoodwillOnAcquisition As Double, ByRef sRemarks As String, ByRef sAggregateCode As String, _
                                     ByRef sFinGWSubCode As String, ByRef sFormName As String, ByRef numOriPercentage As Double) As Boolean
        ' The result is set to True first, so the early return and a completed insert both report
        ' success, and only the audit check below changes it.
        gf_SaveGoodwill = True
        ' The sub code is read as a number. For example, "57" gives 57, which is not 0, so neither
        ' the audit nor the procedure runs and sFinGoodwillCode keeps the caller's value.
        If IsDBNumberNull(sFinGWSubCode) <> 0 Then Return True

        ' The audit entry comes before the insert, so a failed audit stops the save with no main
        ' record added. The description object goes through IsDBStrNull so the audit receives a
        ' string.
        If gf_AuditTrialInsert(sFormName, "", "", "", "", sEntityDescription, sTypeDescription, IsDBStrNull(objInvCompDescription), "", _
                               "", "", "", "", "", "Insert", True, "") = False Then
            Return False
        End If

        ' The procedure hands back the new main code through this Int parameter, which is read
        ' only after the call returns.
        Dim prmFin_GoodwillCodeRet As New SqlParameter("@Fin_GoodwillCodeReturn", SqlDbType.Int)
        prmFin_GoodwillCodeRet.Direction = ParameterDirection.Output
        ' Company, entity, investee and login codes are passed through IsDBNumberNull.
        ' Nothing-valued remarks and aggregate codes are sent as empty strings, sFinInvCompCode is
        ' sent as @Fin_JournalCode, and @IsGroup is always False here.
        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_Goodwill_Main_Insert", _
            New SqlParameter("@Fin_GoodwillType", sGoodwillType), New SqlParameter("@Fin_Period_Code", intPeriod), _
            New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@Entity_Code", IsDBNumberNull(sEntityCode)), _
            New SqlParameter("@Fin_ScheduleCode", intScheduleCode), New SqlParameter("@Fin_JournalCode", IsDBNumberNull(sFinInvCompCode)), _
            New SqlParameter("@ShareholdingPercent", numShareholdingPercent), New SqlParameter("@AdditionalShareholdingPercent", numAdditionalPercent), _
            New SqlParameter("@Cost", numCost), New SqlParameter("@DisposalProceed", numDisposalProceed), _
            New SqlParameter("@GoodwillCOACode", intGoodwillCOACode), New SqlParameter("@GoodwillAmt", numGoodwillAmt), _
            New SqlParameter("@GoodwillForexRate", numGoodwillRate), New SqlParameter("@GoodwillForexAmt", numGoodwillForexAmt), _
            New SqlParameter("@GoodwillWrittenOff", numWrittenOff), New SqlParameter("@GoodwillAmortised", numGoodwillAmortised), _
            New SqlParameter("@ReserveConsolidation", numReserveConsolidation), New SqlParameter("@GainLossDisposal", numGainLossDisposal), _
            New SqlParameter("@GoodwillOnAcquisition", numGoodwillOnAcquisition), New SqlParameter("@Remark", If(sRemarks, "")), _
            New SqlParameter("@AggregateCode", If(sAggregateCode, "")), New SqlParameter("@LoginId", IsDBNumberNull(gLoginId)), _
            New SqlParameter("@IsGroup", False), New SqlParameter("@OriShareholdingPercent", numOriPercentage), prmFin_GoodwillCodeRet)
        ' Both ByRef codes take the same returned value. If the procedure returns 1203,
        ' sFinGWSubCode and sFinGoodwillCode both become "1203", so a later call with this sub
        ' code returns early.
        sFinGWSubCode = CStr(prmFin_GoodwillCodeRet.Value)
        sFinGoodwillCode = sFinGWSubCode
    End Function

    ''' <summary>
    ''' Saves one schedule's account lines (dgTB, under sType) and result lines (dgResult).
    ''' </summary>
    Private Sub gf_SaveSubGoodwill(ByRef sFinGoodwillCode As Integer, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgResult As FMerge_DataGridViewEntry, _
                                   ByRef dtDate As DateTimePicker, ByRef Remarks As String, ByRef sType As String)
        ' Every argument is forwarded unchanged, so the work is done by the shared
        ' gf_SaveSub3Goodwill.
        gf_SaveSub3Goodwill(sFinGoodwillCode, dgTB, dgResult, dtDate, Remarks, sType)
    End Sub

    ''' <summary>
    ''' The same for the piecemeal acquisition goodwill.
    ''' </summary>
    Private Sub gf_SaveSubGoodwill_PiecemealGW(ByRef sFinGoodwillCode As Integer, ByRef dgTB As FMerge_DataGridViewEntry, ByRef dgResult As FMerge_DataGridViewEntry, _
                                               ByRef dtDate As DateTimePicker, ByRef Remarks As String, ByRef sType As String)
        ' The arguments are identical to the ordinary sub-save, so both routines save the same way
        ' through gf_SaveSub3Goodwill.
        gf_SaveSub3Goodwill(sFinGoodwillCode, dgTB, dgResult, dtDate, Remarks, sType)
    End Sub

End Class
