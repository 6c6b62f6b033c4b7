' Checks whether a trial balance may be imported for one entity and period of the current company,
' and looks up related data for that import. The first method asks a stored procedure for the
' previous fiscal period, then queries Trx_PreAcq_TBImport and Trx_TBImport to decide whether the
' requested period is allowed. gf_ValidateImportTB hands validation to a stored procedure and
' turns its integer result into a dialog or a message string. The two remaining methods delete
' existing rows for the period and read their journal code. All four scope their work to the
' global gCompanyCode as group code, to the given entity and to SubGroupCode 0, and each catches
' its own exceptions and returns a failure value.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class clsWProcessTB

    ''' <summary>
    ''' Returns True when the period may be imported. If a 'NewAcq' pre-acquisition row exists,
    ''' periods before its period fail, its own period passes and later periods need Trx_TBImport
    ''' rows for the previous period. Otherwise a base period from the earliest year is used, and
    ''' periods at or below it fail. For example, with an acquisition period of 5, period 4 fails, 5
    ''' passes and 6 is checked against the previous period. An empty sBatch shows a warning on
    ''' failure; any other value fails silently.
    ''' </summary>
    Public Function gf_ValidatePreviousMonthOpeningExits(ByRef sEntityCode As String, ByRef sPeriodCode As String, Optional ByRef sBatch As String = "") As Boolean
        Dim iFromPeriod As Integer
        Dim sPreviousPeriodCode As String
        Dim bExist As Boolean

        Dim prmGroupCode As SqlParameter
        Dim prmPeriod As SqlParameter
        Dim prmPrevPeriodCode As SqlParameter

        Dim sAcqPeriod As String
        Dim sSQL As String
        Dim ds As DataSet

        Dim sFihancialYear As String
        Dim objclsWProcessOBTB As clsWProcessOBTB
        Try

            ' Starts as True, and only the failing branches below change it, so every path that is
            ' not rejected returns True.
            gf_ValidatePreviousMonthOpeningExits = True

            'Check opening for previous month
            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmPeriod = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' Output parameter that receives the previous period code from
            ' Movement_prevFiscalPeriod; it is 20 characters wide and set as output below.
            prmPrevPeriodCode = New SqlParameter("@FiscalPeriodRtn", SqlDbType.NVarChar, 20)

            Dim sSPName As String = "Movement_prevFiscalPeriod"
            prmGroupCode.Value = gCompanyCode
            prmPeriod.Value = sPeriodCode
            prmPrevPeriodCode.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, prmGroupCode, prmPeriod, prmPrevPeriodCode)
            ' The previous period is read once here and reused as the Fin_Period_Code filter in
            ' both previous-period queries further down.
            sPreviousPeriodCode = CStr(clsExtended.IsDBNumberNull(prmPrevPeriodCode.Value))
            'Check opening for previous month
            'Existing Opening is last excuted month,Existing Opening is previous month,previous month before opening month
            sAcqPeriod = "SELECT * FROM Trx_PreAcq_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                         "       ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " & _
                         "       ISNULL(SubGroupCode,0)=0  AND PreAcqType='NewAcq'"

            ' Single quotes in the values are doubled so they stay inside the SQL literals. ISNULL
            ' on the column lets a row with a NULL EntityCode match when sEntityCode is "0".
            ds = clsConnection.gf_ExecuteDataset(sAcqPeriod)
            With ds
                ' If no table comes back, bExist keeps its default False and control goes to the
                ' branch without a pre-acquisition period.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row's period is used, and the query has no ORDER BY.
                            iFromPeriod = .Rows(0).Item("Fin_Period_Code")
                            bExist = True
                        Else
                            bExist = False
                        End If
                    End With
                End If
            End With

            If bExist = True Then
                ' A period earlier than the acquisition period is rejected in both modes; only the
                ' interactive mode shows the message.
                If clsExtended.IsDBNumberNull(sPeriodCode) < iFromPeriod Then
                    'Command Not allow run in middle stage
                    If sBatch = "" Then
                        gf_ValidatePreviousMonthOpeningExits = False
                        gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        gf_ValidatePreviousMonthOpeningExits = False
                    End If
                Else

                    ' When the requested period equals the acquisition period, no previous trial
                    ' balance is needed and the result stays True.
                    If Not clsExtended.IsDBNumberNull(sPeriodCode) = iFromPeriod Then
                        sSQL = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "'AND " & _
                        "       ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " & _
                        "       ISNULL(SubGroupCode,0)=0 AND Fin_Period_Code ='" & Replace(sPreviousPeriodCode, "'", "''") & "'"
                        ' The pre-acquisition dataset is released before the variable is reused
                        ' for the previous-period query.
                        ds.Dispose()

                        ds = clsConnection.gf_ExecuteDataset(sSQL)
                        With ds
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        gf_ValidatePreviousMonthOpeningExits = True
                                    Else
                                        If sBatch = "" Then
                                            gf_ValidatePreviousMonthOpeningExits = False
                                            gclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                                        Else
                                            gf_ValidatePreviousMonthOpeningExits = False
                                        End If
                                    End If
                                End With
                            End If
                        End With
                    End If
                End If
            Else
                ' A new clsWProcessOBTB instance is created only to supply the year passed to
                ' clsExtended.gf_retrieveMaxPeriod.
                objclsWProcessOBTB = New clsWProcessOBTB
                sFihancialYear = clsExtended.gf_retrieveMaxPeriod(objclsWProcessOBTB.pf_getMinYear)
                sSQL = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "'AND " & _
                       "       ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " & _
                       "       ISNULL(SubGroupCode,0)=0 AND Fin_Period_Code ='" & Replace(sFihancialYear, "'", "''") & "'"

                ds = clsConnection.gf_ExecuteDataset(sSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' If no trial balance row exists at that base period, iFromPeriod
                                ' stays 0, so the check below only rejects periods of 0 or less.
                                iFromPeriod = .Rows(0).Item("Fin_Period_Code")
                            End If
                        End With
                    End If
                End With

                ' Uses <= here, while the acquisition branch uses <. A request for the base period
                ' itself is therefore rejected, but a request for the acquisition period passes.
                If clsExtended.IsDBNumberNull(sPeriodCode) <= iFromPeriod Then
                    'Command Not allow run in middle stage
                    If sBatch = "" Then
                        gf_ValidatePreviousMonthOpeningExits = False
                        gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    Else
                        gf_ValidatePreviousMonthOpeningExits = False
                    End If
                    ' Leaves before the previous-period query; the return value is already False.
                    Exit Function
                End If

                sSQL = "SELECT * FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "'AND " & _
                       "       ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " & _
                       "       ISNULL(SubGroupCode,0)=0 AND Fin_Period_Code ='" & Replace(sPreviousPeriodCode, "'", "''") & "'"
                ' Releases the base-period dataset before the previous-period lookup reuses the
                ' variable.
                ds.Dispose()

                ds = clsConnection.gf_ExecuteDataset(sSQL)
                With ds
                    If .Tables.Count > 0 Then
                        ' Any row for the previous period is enough; its contents are not
                        ' examined.
                        If .Tables(0).Rows.Count > 0 Then
                            gf_ValidatePreviousMonthOpeningExits = True
                        Else
                            If sBatch = "" Then
                                gf_ValidatePreviousMonthOpeningExits = False
                                gclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            Else
                                gf_ValidatePreviousMonthOpeningExits = False
                            End If
                        End If
                    End If
                End With

            End If

        Catch ex As Exception
            ' Any exception returns False without showing a message, in batch and in interactive
            ' mode alike.
            gf_ValidatePreviousMonthOpeningExits = False
        End Try

    End Function

    ''' <summary>
    '''Function for Validating Trial Balance Import
    ''' </summary>
    ''' <param name="sEntityCode">
    ''' Entity code to be Validate for Trial Balance Import
    ''' </param>
    ''' <param name="sPeriodCode">
    ''' Period Code to be Validate for Trial Balance Import
    ''' </param>
    ''' <returns>
    ''' Boolean True : Validation Success
    ''' False: Validation Fails
    ''' </returns>
    ''' <remarks></remarks>
    Public Function gf_ValidateImportTB(ByRef sEntityCode As String, _
                                 ByRef sPeriodCode As String, _
                                 ByRef iFromOption As Integer, _
                                 ByRef blnBatch As Boolean, _
                                 ByRef sErrorMsg As String, _
                                 ByRef blnTBRawData As Boolean) As Boolean

        Dim prmGroup As SqlParameter
        Dim prmEntity As SqlParameter
        Dim prmPeriodCode As SqlParameter
        Dim prmIsFrom As SqlParameter
        Dim prmReturn As SqlParameter
        Dim prmIsTBRawData As SqlParameter

        Dim sSPName As String

        Try
            gf_ValidateImportTB = True
            ' Cleared first so that a passing validation never hands back a message left over from
            ' an earlier call.
            sErrorMsg = ""
            ' All validation rules run inside this procedure. This method only sends the inputs
            ' and interprets the single result code.
            sSPName = "Movement_TBImport_Validate"

            prmGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmIsFrom = New SqlParameter("@fromOption", SqlDbType.Int)
            ' Passes the blnTBRawData flag to the procedure as a bit, so the same procedure can
            ' check raw-data imports.
            prmIsTBRawData = New SqlParameter("@IsTBRawData", SqlDbType.Bit)
            prmReturn = New SqlParameter("@ReturnResult", SqlDbType.Int)

            prmGroup.Value = gCompanyCode
            prmEntity.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            prmIsFrom.Value = iFromOption
            prmIsTBRawData.Value = blnTBRawData

            ' ReturnResult is the only output parameter; 0 means success and any other value
            ' fails.
            prmReturn.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSPName, prmGroup, prmEntity, prmPeriodCode, prmIsFrom, prmIsTBRawData, prmReturn)

            'Validation Fails
            If prmReturn.Value <> 0 Then
                ' Any non-zero code fails, including codes not listed in the Select Case below;
                ' those fail without a dialog or message.
                gf_ValidateImportTB = False
            End If

            ' Each known code either shows a resource-keyed dialog in interactive mode or, in
            ' batch mode, puts the resource text into sErrorMsg for the caller.
            Select Case prmReturn.Value

                Case enumErrorType.COANotFound
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("COANotFound", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("COAMapError")
                    End If

                Case enumErrorType.PervOpenTBNotExist
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("OpeningPreAcqNotExits", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("OpeningPreAcqNotExits")
                    End If

                Case enumErrorType.TBDataNotSameAsAudited
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("MTBonOpen", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("MTBonOpen")
                    End If

                ' The batch branch uses the same NoPervPeriodImportTB text as PervFiscTBNotExist,
                ' so batch callers cannot tell these two cases apart by the message.
                Case enumErrorType.PervAcqPeriodNotExist
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("NoPervPeriodImportTB")
                    End If


                Case enumErrorType.PervFiscTBNotExist
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("InvalidPreviousTBNotExist", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("NoPervPeriodImportTB")
                    End If

                Case enumErrorType.PervTBRawDataNotExist
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("NoTBRawData", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("NoTBRawData")
                    End If

                Case enumErrorType.InvalidAcqPeriodDetailOBTB
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("InvalidAcqPeriodDetailOBTB", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("InvalidAcqPeriodDetailOBTB")
                    End If

                Case enumErrorType.InvalidAcqPeriod
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("InvalidAcqPeriod", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("InvalidAcqPeriod")
                    End If


                Case enumErrorType.OBTBExist
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("OBTBExist", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("OBTBExist")
                    End If

                Case enumErrorType.NewAcqTBExist
                    If Not blnBatch Then
                        ' Passes literal text plus a trailing True to the handler instead of a
                        ' resource key; the batch branch returns the same literal.
                        gclsError.gf_ErrorHandler("New acquisition trial balance exists. Importing opening trial balance is not allowed.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
                    Else
                        sErrorMsg = "New acquisition trial balance exists. Importing opening trial balance is not allowed."
                    End If

                Case enumErrorType.InvalidPreviousTBorTBRawDataNotExist
                    If Not blnBatch Then
                        gclsError.gf_ErrorHandler("InvalidPreviousTBorTBRawDataNotExist", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sErrorMsg = clsError.resourcesError.GetString("InvalidPreviousTBorTBRawDataNotExist")
                    End If
            End Select

        Catch ex As Exception
            ' On an exception the result is False and sErrorMsg may still be empty.
            gf_ValidateImportTB = False
        End Try

    End Function

    ''' <summary>
    ''' Function for Clearing Duplicate Trial Balance
    ''' </summary>
    ''' <param name="sEntityCode">
    ''' Entity Code to be Deleted
    ''' </param>
    ''' <param name="sPeriodCode">Period Code to be Deleted
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_ClearDuplicateTB(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean

        Dim prmGroup As SqlParameter
        Dim prmEntity As SqlParameter
        Dim prmPeriodCode As SqlParameter
        Dim prmSubGroup As SqlParameter

        Dim sSPName As String

        Try
            ' Deletes the trial balance rows for the company, entity and period, with SubGroupCode
            ' fixed at 0 to match the SubGroupCode 0 filter used by the queries in this class.
            sSPName = "Movement_TBImport_Delete"

            prmGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSubGroup = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            'Execute the store procedure
            System.Windows.Forms.Application.DoEvents()
            ' DoEvents just before this lets the form handle pending messages before the blocking
            ' procedure call.
            prmGroup.Value = gCompanyCode
            prmSubGroup.Value = 0
            prmEntity.Value = sEntityCode
            prmPeriodCode.Value = sPeriodCode
            ' Uses the overload with a leading True argument, unlike the calls in the validation
            ' methods.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroup, prmSubGroup, prmEntity, prmPeriodCode)
            ' Reached only when the call does not throw, so True means the procedure ran.
            gf_ClearDuplicateTB = True

        Catch ex As Exception
            gf_ClearDuplicateTB = False
            ' Unlike the validation methods, a failure here is reported through the error handler
            ' as well as returned as False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Returns the Fin_JournalCode of existing imported rows for the entity and period as a string,
    ''' or "0" when there are none or the query fails.
    ''' </summary>
    Public Function gf_RetrieveAvailableJournalNo(ByRef sEntityCode As String, ByRef sPeriodCode As String) As String


        Dim sSql As String
        Dim objDataSet As DataSet
        Try

            gf_RetrieveAvailableJournalNo = "0"
            ' This empty DataSet is replaced by the query result a few lines below.
            objDataSet = New DataSet


            sSql = "SELECT DISTINCT Fin_JournalCode FROM Trx_TBImport WITH (NOLOCK) " & _
                   " WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                   "       ISNULL(EntityCode,0)=ISNULL('" & Replace(sEntityCode, "'", "''") & "',0) AND " & _
                   "       Fin_Period_Code='" & Replace(sPeriodCode, "'", "''") & "' AND ISNULL(SubGroupCode,0)=0"

            objDataSet = clsConnection.gf_ExecuteDataset(sSql)

            With objDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            ' If several distinct journal codes exist, only the first returned one
                            ' is used, and the query has no ORDER BY.
                            gf_RetrieveAvailableJournalNo = .Rows(0).Item("Fin_JournalCode")
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' The error is reported first, then "0" is returned, the same as when no rows are
            ' found.
            gf_RetrieveAvailableJournalNo = "0"
        End Try

    End Function

End Class
