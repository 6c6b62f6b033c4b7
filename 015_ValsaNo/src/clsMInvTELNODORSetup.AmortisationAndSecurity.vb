' Holds the checks and grid helpers for an inventory setup record. One check tests whether the
' record was saved in the session's current fiscal period. Others step the amortisation schedule
' grid through financial years, guard a delete against rows that still reference the setup code,
' and check user-group permissions for save, delete and batch process. gf_NextPrevHandler looks up
' a target year code with a MIN or MAX query, hands it to gf_InsertAmortiseData to hide the other
' years' rows, and then moves the year lookup to it. Each security check passes UserGroupId as a
' string by reference and writes the returned value back with CInt.
Imports System.Windows.Forms
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness
Imports FMergeBusiness.clsVariable
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports DrateTix

Partial Public Class clsMInvTELNODORSetup
    Inherits clsData

#Region "Public Sub"

    ''' <summary>
    ''' Returns True when the period code stored on the setup equals the period code of the
    ''' session's CurrentYear and CurrentPeriod, and False when they differ or any step throws.
    ''' </summary>
    Public Function gf_checkTransactionSavePeriod(ByRef sFinCode As String) As Boolean

        Try
            Dim objDataset As New DataSet
            Dim strSql As String = ""
            Dim sCurrentPeriod As String
            Dim sSetupmainPeriod As String = ""

            sCurrentPeriod = ""

            ' An empty setup code skips both queries and counts as a match.
            If sFinCode = "" Then
                gf_checkTransactionSavePeriod = True
                Exit Function
            End If

            Dim dtblTemp As DataTable

            ' Resolves the session's fiscal year and period to a Fin_Period_Code by joining period
            ' to year on group and year code; when no row matches, sCurrentPeriod stays empty.
            strSql = "SELECT Fin_Period_Code" & _
             " FROM M_Period A WITH (NOLOCK)" & _
             " INNER JOIN M_Year B WITH (NOLOCK) ON" _
             & "      A.GroupCode = B.GroupCode And A.Fin_Year_Code = B.Fin_Year_Code" & _
             " WHERE A.GroupCode = '" & GroupId & "'" & _
             " AND B.FiscalYear = '" & Replace(CurrentYear, "'", "''") & "'" & _
             " AND       FiscalPeriod = '" & Replace(CurrentPeriod, "'", "''") & "' "

            objDataset = gf_ExecuteDataset(strSql)

            With objDataset
                If .Tables.Count > 0 Then
                    dtblTemp = .Tables(0)
                    If dtblTemp.Rows.Count > 0 Then
                        sCurrentPeriod = IsDBStrNull(dtblTemp.Rows(0).Item("Fin_Period_Code"))
                    End If
                    dtblTemp = Nothing
                End If
            End With

            ' Reads the period the setup was saved under; sSetupmainPeriod stays empty when the
            ' code is not found.
            strSql = "SELECT Fin_Period_Code FROM M_InvTELNODORSetup_Main WITH (NOLOCK)" & _
                     " WHERE Fin_InvTELNODORSetupCode = '" & Replace(sFinCode, "'", "''") & "'"

            objDataset.Dispose()
            objDataset = gf_ExecuteDataset(strSql)

            With objDataset
                If .Tables.Count > 0 Then
                    dtblTemp = .Tables(0)
                    If dtblTemp.Rows.Count > 0 Then
                        sSetupmainPeriod = IsDBStrNull(dtblTemp.Rows(0).Item("Fin_Period_Code"))
                    End If
                    dtblTemp = Nothing
                End If
            End With


            ' Both values default to empty, so if neither query finds a row the result is True; if
            ' only one finds a row the result is False.
            If sCurrentPeriod = sSetupmainPeriod Then
                gf_checkTransactionSavePeriod = True
            Else
                gf_checkTransactionSavePeriod = False
            End If

        Catch ex As Exception
            gf_checkTransactionSavePeriod = False
        End Try
    End Function

    ''' <summary>
    ''' Filters the schedule grid to one financial year by toggling row visibility rather than
    ''' removing rows, so moving to another year needs no reload.
    ''' </summary>
    Public Function gf_InsertAmortiseData(ByRef dgvAmoSchedule As FMerge_DataGridViewEntry, ByRef strFinYearCode As String) As Boolean

        Try
            Dim i As Integer

            With dgvAmoSchedule
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Each row is made visible first so that rows hidden by an earlier
                            ' year filter reappear when their year is selected.
                            .Visible = True

                            If (.Cells("Fin_Year_Code").Value <> strFinYearCode) Then
                                .Visible = False
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets the year lookup and all four year navigation buttons to the same enabled state.
    ''' </summary>
    Private Sub gs_EnableFilterYrButton(ByRef blnControl As Boolean, ByRef cboYearFilter As FMerge_LookUp, _
                                        ByRef btnNextYear As Button, ByRef btnPrevYear As Button, _
                                        ByRef btnFirstYear As Button, ByRef btnLastYear As Button)

        cboYearFilter.Enabled = blnControl
        btnNextYear.Enabled = blnControl
        btnPrevYear.Enabled = blnControl
        btnFirstYear.Enabled = blnControl
        btnLastYear.Enabled = blnControl

    End Sub

    ''' <summary>
    ''' strType picks the target year. "&gt;" takes the smallest code above the lookup's year,
    ''' "&lt;" the largest code below it, "&lt;&lt;" the first code and "&gt;&gt;" the last, all by
    ''' string order of Fin_Year_Code. Example: with codes 2019, 2020 and 2021 and the lookup on
    ''' 2020, "&gt;" gives MIN over codes above 2020, which is 2021.
    ''' </summary>
    Public Function gf_NextPrevHandler(ByRef strType As String, ByRef cboYearFilter As FMerge_LookUp, _
                                       ByRef dgvAmoSchedule As FMerge_DataGridViewEntry) As Boolean

        Try
            Dim strSQL As String
            Dim objDataset As DataSet
            Dim strCode As String

            strCode = ""

            ' Holds the shared tail of the query; the branches below prefix MIN or MAX so that
            ' "(Fin_Year_Code)" becomes the aggregate's argument.
            strSQL = "(Fin_Year_Code) " & _
                     "FROM M_Year WITH (NOLOCK) " & _
                     "WHERE GroupCOde = '" & GroupId & "'"

            If strType = ">" Then
                strSQL = "SELECT MIN" & strSQL & " AND Fin_Year_Code > '" & Replace(cboYearFilter.Text("Fin_Year_Code"), "'", "''") & "'"
            ElseIf strType = "<" Then
                strSQL = "SELECT MAX" & strSQL & " AND Fin_Year_Code < '" & Replace(cboYearFilter.Text("Fin_Year_Code"), "'", "''") & "'"
            ElseIf strType = "<<" Then
                strSQL = "SELECT MIN" & strSQL
            ElseIf strType = ">>" Then
                strSQL = "SELECT MAX" & strSQL
            End If

            objDataset = gf_ExecuteDataset(strSQL)

            With objDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            strCode = IsDBStrNull(.Rows(0).Item(0))
                            ' Past the last or first year the aggregate returns NULL, which
                            ' becomes an empty code here, so the grid and the lookup stay where
                            ' they are.
                            If strCode <> "" Then
                                ' The grid is filtered before the lookup is moved to the new year.
                                gf_InsertAmortiseData(dgvAmoSchedule, strCode)
                                cboYearFilter.ReturnID(strCode, "Fin_Year_Code")
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Runs three checks in order and stops at the first one that blocks the delete, showing its
    ''' message and returning False. A setup linked from another setup, or one with batch detail
    ''' rows, is always blocked. Monthly NCI rows block it only when blnTransactionSave is False;
    ''' otherwise the user is asked. An exception returns False without a message.
    ''' </summary>
    Public Function gf_ValidateDelete(ByRef sInventoryCode As String, ByRef blnTransactionSave As Boolean) As Boolean

        Try
            gf_ValidateDelete = True
            Dim objDataSet As DataSet
            Dim strSQL As String
            Dim intResultResponse As DialogResult

            strSQL = ""
            objDataSet = New DataSet

            'Check Whether the TELNODORInventory Link With Something
            strSQL = "SELECT * FROM M_InvTELNODORSetup_Main WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & GroupId & "'" & _
                     " AND Fin_LinkInvTELNODORSetupCode = '" & Replace(sInventoryCode, "'", "''") & "'"

            ' Finds any setup of this group whose link code points at the setup being deleted.
            objDataSet = gf_ExecuteDataset(strSQL)
            With objDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("DeleteSetupValidateLink", MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Exclamation, False)
                            gf_ValidateDelete = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            'Check Whether the TELNODORInventory is being processed
            strSQL = "SELECT * FROM Trx_InvTELNODOR_Batch_Detail WITH (NOLOCK)" & _
                     " WHERE Fin_InvTELNODORSetupCode = '" & Replace(sInventoryCode, "'", "''") & "'"

            objDataSet = gf_ExecuteDataset(strSQL)
            With objDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("DeleteSetupValidateTELNODOR", MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Exclamation, False)
                            gf_ValidateDelete = False
                            Exit Function
                        End If
                    End With
                End If
            End With

            'Check Whether the TELNODORInventory is being processed for Interco
            strSQL = "SELECT * FROM Trx_InvTELNODOR_Monthly_NCI WITH (NOLOCK)" & _
                     " WHERE Fin_InvTELNODORSetupCode = '" & Replace(sInventoryCode, "'", "''") & "'"
            objDataSet.Dispose()
            objDataSet = gf_ExecuteDataset(strSQL)
            With objDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With blnTransactionSave True the user decides: No cancels the
                            ' delete, and Yes falls through and leaves the result True.
                            If Not blnTransactionSave Then
                                gclsError.gf_ErrorHandler("ValidatedSetupDel", MessageBoxButtons.OK, _
                                                      MessageBoxIcon.Exclamation, False)
                                gf_ValidateDelete = False
                                Exit Function
                            Else
                                intResultResponse = gclsError.gf_ErrorHandler("ValidatedSetupAdvInterco", MessageBoxButtons.YesNo, _
                                                                              MessageBoxIcon.Question, False)
                                If intResultResponse = Windows.Forms.DialogResult.No Then
                                    gf_ValidateDelete = False
                                    Exit Function
                                End If
                            End If

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateDelete = False
        End Try

    End Function

    ''' <summary>
    ''' Checks the save permission when blnIsSave is True and the delete permission otherwise, both
    ''' under the "AdvInterCoSetup" key. A group code returned by the permission routine is stored
    ''' back into UserGroupId; a non-numeric value makes CInt throw, which is reported and returns
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            Dim strButtonName As String
            Dim strUserGroupCode As String
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                strButtonName = "AdvInterCoSetup"
                strUserGroupCode = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(strButtonName, strUserGroupCode)
                UserGroupId = CInt(strUserGroupCode)
            Else
                ' The variables swap roles compared with the save branch, but the argument
                ' positions stay the same: key first, group code second.
                strUserGroupCode = "AdvInterCoSetup"
                strButtonName = UserGroupId
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(strUserGroupCode, strButtonName)
                UserGroupId = CInt(strButtonName)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same key and group-code round trip as gf_ValidateUserSecurities, but asks for the
    ''' process permission.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            Dim strButtonName As String
            Dim strUserGroupCode As String
            gf_ValidateBatchProcessUserSecurities = True

            strButtonName = "AdvInterCoSetup"
            strUserGroupCode = UserGroupId
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(strButtonName, strUserGroupCode)
            UserGroupId = CInt(strUserGroupCode)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

End Class
