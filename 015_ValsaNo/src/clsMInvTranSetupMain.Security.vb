' Checks whether the current user group may save, delete or batch-process the "AdvInterCoSetup"
' form, and refreshes an amortisation schedule from a stored procedure. The permission checks and
' the refresh are independent of each other. The refresh builds the stored procedure's parameters
' from GroupId, a setup code and a period chosen from one of two lookups. It then hands any
' returned rows, with the selected financial year, to the grid filler and enables the
' year-navigation buttons. Exceptions go to gclsError and turn into a False result.
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel


Imports Microsoft.Office.Interop
Partial Public Class clsMInvTranSetupMain
    Inherits clsData

#Region "Functions & Subs"

#Region "Security"

#Region "gf_ValidateUserSecurities"
    ''' <summary>
    ''' To validate user security for save function
    ''' </summary>
    ''' <returns>True/False</returns>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            gf_ValidateUserSecurities = True

            ' One flag selects which permission is tested: True checks save rights, False checks
            ' delete rights, so a single call never checks both.
            If blnIsSave Then

                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("AdvInterCoSetup", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("AdvInterCoSetup", UserGroupId)
            End If

        Catch ex As Exception
            ' Any exception while checking is reported with False as the handler's second
            ' argument, and the function returns False, so the caller treats the failure as
            ' denied.
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

#Region "gf_ValidateBatchProcessUserSecurities"
    ''' <summary>
    ''' To validate user security for batch process function
    ''' </summary>
    ''' <returns>True/False</returns>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' Uses the same form key and user group as the save and delete checks, so all three
            ' rights are tested against one form.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("AdvInterCoSetup", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

#End Region


#Region "Tab 1 : Main"

#Region "Tab1:gf_UpdateAmortise"
    ''' <summary>
    ''' To Update Amortise table
    ''' </summary>
    ''' <param name="sFinCode"></param>
    ''' <param name="blnTransactionSave"></param>
    ''' <param name="cboPeriod"></param>
    ''' <param name="cboRevisePeriod"></param>
    ''' <param name="dgvAmoSchedule"></param>
    ''' <param name="dsAmortize"></param>
    ''' <param name="cboYearFilter"></param>
    ''' <param name="btnNextYear"></param>
    ''' <param name="btnPrevYear"></param>
    ''' <param name="btnFirstYear"></param>
    ''' <param name="btnLastYear"></param>
    ''' <returns></returns>
    Public Function gf_UpdateAmortise(ByRef sFinCode As String, ByRef blnTransactionSave As Boolean, ByRef cboPeriod As FMerge_LookUp, ByRef cboRevisePeriod As FMerge_LookUp, ByRef dgvAmoSchedule As FMerge_DataGridViewEntry, ByRef dsAmortize As DataSet, ByRef cboYearFilter As FMerge_LookUp, ByRef btnNextYear As Button, ByRef btnPrevYear As Button, ByRef btnFirstYear As Button, ByRef btnLastYear As Button) As Boolean
        Dim param0 As SqlClient.SqlParameter
        Dim param1 As SqlClient.SqlParameter
        Dim param2 As SqlClient.SqlParameter
        Dim param3 As SqlClient.SqlParameter
        Dim sFinYearCode As String
        Dim sSPName As String

        Try
            ' The year code is read before the procedure runs and is passed only to the grid fill,
            ' not to the stored procedure.
            sFinYearCode = cboYearFilter.Text("Fin_Year_Code")
            sSPName = "Movement_InvTransSetup_AmortizedSchedule_Process"
            param0 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            param1 = New SqlClient.SqlParameter("@FinInvTranSetupCode", SqlDbType.Int)
            param2 = New SqlClient.SqlParameter("@FinEditPeriodCode", SqlDbType.Int)
            param3 = New SqlClient.SqlParameter("@IsSaveRecord", SqlDbType.Bit)
            param0.Value = GroupId
            param1.Value = sFinCode
            ' The saved-transaction case takes its period from cboPeriod, while any other case
            ' uses the revised period from cboRevisePeriod.
            If blnTransactionSave Then
                param2.Value = cboPeriod.Text("Fin_Period_Code")
            Else
                param2.Value = cboRevisePeriod.Text("Fin_Period_Code")
            End If
            ' @IsSaveRecord is always sent as False from this method.
            param3.Value = False
            ' dsAmortize is passed ByRef, so the caller gets the new DataSet even when it has no
            ' rows.
            dsAmortize = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, param0, param1, param2, param3)
            With dsAmortize
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' If no table or no rows come back, the grid, buttons and message are left
                        ' unchanged, but the function still returns True.
                        If .Rows.Count > 0 Then
                            Call gf_InsertAmortiseData(dgvAmoSchedule, dsAmortize, sFinYearCode)
                            gs_EnableGenerateButton(True, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear)
                            gclsError.gf_ErrorHandler("DataResfreshSuccess", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, False)
                        End If
                    End With
                End If
            End With
            Return True
        Catch ex As Exception
            ' Unlike the security checks, errors here are reported with True as the handler's
            ' second argument.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
#End Region

#End Region

#End Region

End Class
