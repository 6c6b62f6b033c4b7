' Saves disposal rows and deletes a setup record for one group, running every statement through
' clsConnection. Deletion removes the detail rows first. When blnAll is set, the work runs inside
' a transaction: it reads the record's Code, writes a "Delete" audit entry, removes the main row
' and commits. On failure it rolls back (only if blnAll opened the transaction), reports through
' gclsError.gf_ErrorHandler and returns False.
Imports FMerge.Utility
Imports FMergeBusiness

Partial Public Class clsMInvTELNODORSetup
    Inherits FMergeBusiness.clsData
#Region "Private Functions"

#Region "Disp"

    ''' <summary>
    ''' Calls the DispInsert procedure once per row of dtblDisp, reusing the same five parameter
    ''' objects and overwriting their values on each pass. An empty table inserts nothing and still
    ''' returns True.
    ''' </summary>
    Private Function gf_SaveDispRecord(ByRef sFinCode As String, ByRef dtblDisp As DataTable) As Boolean
        Try
            gf_SaveDispRecord = True
            Dim sStoredProcedure As String
            Dim prmDisp_Fin_InvTELNODORSetupCode As SqlClient.SqlParameter
            Dim prmDisp_Period_Code As SqlClient.SqlParameter
            Dim prmFullyDisp As SqlClient.SqlParameter
            Dim prmURPBf As SqlClient.SqlParameter
            Dim prmURPReconBf As SqlClient.SqlParameter

            sStoredProcedure = "Finproc_M_InvTELNODORSetup_DispInsert"
            prmDisp_Fin_InvTELNODORSetupCode = New SqlClient.SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            prmDisp_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmFullyDisp = New SqlClient.SqlParameter("@FullyDisp", SqlDbType.Bit)
            prmURPBf = New SqlClient.SqlParameter("@URPBf", SqlDbType.Decimal)
            prmURPReconBf = New SqlClient.SqlParameter("@URPReconBf", SqlDbType.Decimal)

            With dtblDisp
                If .Rows.Count > 0 Then
                    For intCounter As Integer = 0 To .Rows.Count - 1
                        prmDisp_Fin_InvTELNODORSetupCode.Value = sFinCode
                        prmDisp_Period_Code.Value = .Rows(intCounter)("Fin_Period_Code")
                        ' The FullyDisp column holds text, and only an exact "Yes" becomes bit
                        ' True. Any other text, such as "yes" or "No", is sent as False.
                        If .Rows(intCounter)("FullyDisp") = "Yes" Then
                            prmFullyDisp.Value = True
                        Else
                            prmFullyDisp.Value = False
                        End If
                        prmURPBf.Value = clsExtended.IsDBNumberNull(.Rows(intCounter)("URPBf"))
                        prmURPReconBf.Value = clsExtended.IsDBNumberNull(.Rows(intCounter)("URPReconBf"))


                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                sStoredProcedure, New SqlClient.SqlParameter() _
                                                                {prmDisp_Fin_InvTELNODORSetupCode, prmDisp_Period_Code, _
                                                                 prmFullyDisp, prmURPBf, prmURPReconBf})
                    Next
                End If
            End With

        Catch Ex As Exception
            ' The first failing row ends the loop; rows inserted before it are not rolled back by
            ' this method.
            gf_SaveDispRecord = False
            gclsError.gf_ErrorHandler(Ex, True)
        End Try
    End Function

#End Region
    ''' <summary>
    ''' Reads the Code column for sFinCode within the current GroupId, doubling apostrophes so the
    ''' values stay inside their quoted literals. If no row matches, sExistingCode keeps its
    ''' incoming value and the result is still True.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef sExistingCode As String) As Boolean
        Try
            Dim sQuery As String
            Dim dsTemp As New DataSet

            sQuery = _
            "SELECT Code FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE GroupCode = '" & _
             Replace(CStr(GroupId), "'", "''") & "' AND Fin_InvTELNODORSetupCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(sQuery)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is read.
                            sExistingCode = Trim(.Rows(0).Item("Code"))
                        End If
                    End With
                End If
            End With
            gf_RetrieveRecord = True

        Catch ex As Exception
            gf_RetrieveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Public Functions"

    '''''''''''''''''''''''''''''''''''''''''
    ' Function:gf_DeleteRecord
    ' Purpose :Deletes a record from the main table and detail table
    '''''''''''''''''''''''''''''''''''''''''
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef blnAll As Boolean, ByRef sFormName As String) As Boolean
        Try
            ' "0" marks no saved record, so the function returns its default False without
            ' deleting anything or opening a transaction.
            If sFinCode = "0" Then Exit Function

            Dim sStoredProcedure As String
            Dim prmDelFin_InvTELNODORSetupCode As SqlClient.SqlParameter
            Dim sExistingCode As String = ""
            Dim sNewCode As String = ""
            Dim sNewGroupCode As String = ""
            Dim sNewFin_InvTELNODORSetupCode As String = ""

            ' A transaction is opened only for a full delete. With blnAll False, the detail delete
            ' below runs without one started here.
            If blnAll = True Then clsConnection.gf_BeginTrans()

            sStoredProcedure = "Finproc_M_InvTELNODORSetup_DetailDelete"
            prmDelFin_InvTELNODORSetupCode = New SqlClient.SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            prmDelFin_InvTELNODORSetupCode.Value = sFinCode
            ' Detail rows are removed before the main row. When blnAll is False, this is the only
            ' delete performed.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, _
                                    New SqlClient.SqlParameter() {prmDelFin_InvTELNODORSetupCode})


            If blnAll = True Then
                ' The Code is read after the detail delete but before the main delete, because it
                ' comes from the main table. Rolling back here also undoes the detail delete.
                If gf_RetrieveRecord(sFinCode, sExistingCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
                ' The group and setup-code arguments are never assigned, so they stay "". The
                ' existing Code is passed as the old value, with the action "Delete".
                If clsExtended.gf_AuditTrialInsert(sFormName, sNewGroupCode, sNewFin_InvTELNODORSetupCode, "", _
                   sExistingCode, "", "", "", "", _
                    "", _
                    "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sStoredProcedure = "Finproc_M_InvTELNODORSetup_MainDelete"
                ' Reuses the parameter object already bound to sFinCode for the detail delete.
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, _
                                        New SqlClient.SqlParameter() {prmDelFin_InvTELNODORSetupCode})
            End If
            If blnAll = True Then
                clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True
        Catch Ex As Exception
            ' Rolls back only when blnAll is set, matching the condition under which the
            ' transaction was opened.
            If blnAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(Ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

#End Region

End Class
