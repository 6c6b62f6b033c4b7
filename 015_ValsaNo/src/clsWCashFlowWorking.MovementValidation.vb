' Computes rounded foreign-exchange differences for cash-flow movement entries and validates the
' movement entry grid before it is saved. Both forex methods find a monthly rate through a
' fallback chain: the imported rate from the COA summary, then the associate PL rate, then the PL
' currency rate. They then multiply the entered amount by the gap between two rates, reverse the
' sign for transfers whose debit account subcategory matches the selected one, and round.
' gf_MovementValidateRecord runs staged grid checks: required cells, then gf_ValidatedCommon for
' group and hierarchy rules, then exchange rates, then duplicates. It stops at the first stage
' that finds errors.
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsExtended
Partial Public Class clsWCashFlowWorking
    Inherits FMergeBusiness.clsData

#Region " Global Variable  "
#End Region

    '**********************************************
    'Name: gs_ComputeForexDifference
    'Function: Function to Compute Forex Difference
    '**********************************************
    Public Sub gs_ComputeForexDifference(ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp, ByRef dblUserAmount As Double, ByRef dblUserRate As Double, ByRef dblExchangeDiff As Double, ByRef cboSubCategory As FMerge_LookUp, ByRef blnIsTransfer As Boolean, ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer)
        ' A value of zero means no rate has been found yet, and it triggers the next fallback
        ' source below.
        Dim dblMonthRate As Double     'Monthly Forex Import Rate
        Dim sSQL As String
        Dim dsData As DataSet
        Dim txtRate As FMerge_NumberBox
        Dim sSubCat As String
        Dim sOrignalSubCat As String
        Try
            sSQL = ""
            dsData = New DataSet
            dblMonthRate = 0
            'Retrieve the monthly import rate
            sSQL = "SELECT Forex_ImportRate FROM Trx_COA_Summary A WITH (NOLOCK) INNER JOIN " & _
                    "ListCOA B WITH (NOLOCK) ON      " & _
                    "A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                    "COA_LevelOne_Code >= 60 AND       " & _
                    "Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND       " & _
                    "EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                    "ISNULL(Forex_ImportRate,0) <> 0"
            ' Only nonzero imported rates are returned, for the current group, the chosen period,
            ' the entity and accounts whose level-one code is 60 or above; each value has its
            ' apostrophes doubled before it is placed in the SQL.
            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first returned row is used, and the query has no ORDER BY,
                            ' so when several accounts qualify the database decides which rate
                            ' wins.
                            dblMonthRate = CDbl(.Rows(0).Item("Forex_ImportRate"))
                        End If
                    End With
                End If
            End With
            ' First fallback: the associate PL rate is passed ByRef, so it fills dblMonthRate
            ' directly.
            If dblMonthRate = 0 Then
                'Retrieve the Monthly Rate for Associate
                Call gs_RetrieveAssoPLRate(sEntityCode, cboPeriod.Text("Fin_Period_Code"), dblMonthRate)
            End If
            ' Second fallback: a temporary number box serves as the output holder for
            ' gf_RetrieveCurrency and is disposed once its text has been read. If every source
            ' gives zero, the difference becomes the full amount times the user rate.
            If dblMonthRate = 0 Then
                'Retrieve the Forex Rate
                txtRate = New FMerge_NumberBox
                gf_RetrieveCurrency(sEntityCode, txtRate, cboPeriod, "PL")
                dblMonthRate = IsDBNumberNull(txtRate.Text)
                txtRate.Dispose()
            End If
            dblExchangeDiff = 0
            ' Example: an amount of 1000 at a user rate of 4.2 against a monthly rate of 4.0 gives
            ' 1000 * 0.2 = 200.
            dblExchangeDiff = dblUserAmount * (dblUserRate - dblMonthRate)
            ' The sign is reversed only for transfers where the grid has rows, the row at
            ' iRowIndex has an entity selected, and its debit account resolves to the same
            ' subcategory as the one chosen; iRowIndex must be a valid row index.
            If blnIsTransfer = True Then
                With dgDataGrid
                    If .Rows.Count > 0 Then
                        If IsDBStrNull(.Rows(iRowIndex).Cells("Entity").Tag) <> "" Then
                            sSubCat = cboSubCategory.Text("Fin_SubCategoryCode")
                            If IsDBStrNull(.Rows(iRowIndex).Cells("DrAccCode").Tag) <> "" Then
                                sOrignalSubCat = pf_RetrieveSubCategoryCode(.Rows(iRowIndex).Cells("DrAccCode").Tag)
                                If sOrignalSubCat = sSubCat Then
                                    dblExchangeDiff = dblExchangeDiff * -1
                                End If
                            End If
                        End If
                    End If
                End With
            End If
            ' Math.Round uses banker's rounding by default, so 200.5 becomes 200 and 201.5 becomes
            ' 202.
            dblExchangeDiff = Math.Round(dblExchangeDiff)
        Catch ex As Exception
            ' Because dblExchangeDiff is ByRef, a failure after it has been assigned leaves the
            ' caller with that partial, possibly unrounded, value.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    '**********************************************
    'Name: gs_ComputeEquityForexDifference
    'Function: Function to Compute Equity Forex Difference
    '**********************************************
    Public Sub gs_ComputeEquityForexDifference(ByRef sEntityCode As String, ByRef cboPeriod As FMerge_LookUp, ByRef dblUserAmount As Double, ByRef dblEquityRate As Double, ByRef dblExchangeDiff As Double, ByRef cboSubCategory As FMerge_LookUp, ByRef dgDataGrid As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef blnIsTransfer As Boolean)
        ' Zero marks "not found" here too, driving the same three-step fallback as
        ' gs_ComputeForexDifference.
        Dim dblMonthRate As Double     'Monthly Forex Import Rate
        Dim sSQL As String
        Dim dsData As DataSet
        Dim blnIsEquitySubCat As Boolean
        Dim txtRate As FMerge_NumberBox
        Dim sSubCat As String
        Dim sOrignalSubCat As String
        Try
            sSQL = ""
            dsData = New DataSet
            dblMonthRate = 0
            'Check whether is equity subcat or not
            dblExchangeDiff = 0
            blnIsEquitySubCat = False
            ' For any subcategory that is not an equity subcategory, the sub exits with
            ' dblExchangeDiff already reset to zero, and no rate lookup is done.
            blnIsEquitySubCat = pclsTrxCashFlowExtraEntry.gf_ValidatedEquitySubCat(cboSubCategory.Text("Fin_SubCategoryCode"))
            If blnIsEquitySubCat = False Then Exit Sub
            'Retrieve the monthly import rate
            sSQL = "SELECT Forex_ImportRate FROM Trx_COA_Summary A WITH (NOLOCK) INNER JOIN " & _
                    "ListCOA B WITH (NOLOCK) ON      " & _
                    "A.Fin_COA_Code = B.Fin_COA_Code " & _
                    "WHERE A.GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                    "COA_LevelOne_Code >= 60 AND       " & _
                    "Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND       " & _
                    "EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                    "ISNULL(Forex_ImportRate,0) <> 0"
            ' Uses the same query and first-row rule as gs_ComputeForexDifference, so both methods
            ' see the same monthly rate for one entity and period.
            dsData = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dblMonthRate = CDbl(.Rows(0).Item("Forex_ImportRate"))
                        End If
                    End With
                End If
            End With

            ' First fallback: the associate PL rate.
            If dblMonthRate = 0 Then
                'Retrieve the Monthly Rate for Associate
                Call gs_RetrieveAssoPLRate(sEntityCode, cboPeriod.Text("Fin_Period_Code"), dblMonthRate)
            End If

            ' Second fallback: the PL currency rate, read through a temporary number box.
            If dblMonthRate = 0 Then
                'Retrieve the Forex Rate
                txtRate = New FMerge_NumberBox
                gf_RetrieveCurrency(sEntityCode, txtRate, cboPeriod, "PL")
                dblMonthRate = IsDBNumberNull(txtRate.Text)
                txtRate.Dispose()
            End If
            dblExchangeDiff = 0
            ' The operands are reversed compared with the user-rate version. Example: 1000 * (4.0
            ' - 3.5) = 500 when the monthly rate is 4.0 and the equity rate is 3.5.
            dblExchangeDiff = dblUserAmount * (dblMonthRate - dblEquityRate)
            ' The same transfer rule applies: a matching debit-account subcategory reverses the
            ' sign.
            If blnIsTransfer = True Then
                With dgDataGrid
                    If .Rows.Count > 0 Then
                        If IsDBStrNull(.Rows(iRowIndex).Cells("Entity").Tag) <> "" Then
                            sSubCat = cboSubCategory.Text("Fin_SubCategoryCode")
                            If IsDBStrNull(.Rows(iRowIndex).Cells("DrAccCode").Tag) <> "" Then
                                sOrignalSubCat = pf_RetrieveSubCategoryCode(.Rows(iRowIndex).Cells("DrAccCode").Tag)
                                If sOrignalSubCat = sSubCat Then
                                    dblExchangeDiff = dblExchangeDiff * -1
                                End If
                            End If
                        End If
                    End If
                End With
            End If

            ' The result is rounded to a whole number with banker's rounding.
            dblExchangeDiff = Math.Round(dblExchangeDiff)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    '**********************************************
    'Name: gf_MovementValidateRecord
    'Returns: Boolean
    'Function: validate the record for movement
    '**********************************************
    Public Function gf_MovementValidateRecord(ByRef ErrorProvider As ErrorProvider, ByRef bIsGroupLevel As Boolean, ByRef dgTop As FMerge_DataGridViewEntry, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef blnCheckEquityRate As Boolean, ByRef cboSubCat As FMerge_LookUp) As Boolean
        ' This is the final result; every failing stage sets it False and exits at once, so later
        ' stages run only when the earlier ones pass.
        Dim bIsOk As Boolean = True
        Dim iCount As Integer
        Dim iErrCtr As Integer
        Dim iTempErrCounter As Integer
        Dim i As Integer
        Dim bGotData As Boolean
        Dim sMsgID As String
        Dim sFirstColumnName As String
        Dim blnResult As Boolean
        Try
            bIsOk = True
            ' Removes any earlier grid-level error icon before this pass begins.
            ErrorProvider.Clear()
            sFirstColumnName = ""
            iErrCtr = 0
            iTempErrCounter = 0
            bGotData = False
            ' Group-level entry keys each row on its SubGroup cell, and entity level keys on its
            ' Entity cell; every later check and the hierarchy lookup use this column.
            If bIsGroupLevel = True Then
                sFirstColumnName = "SubGroup"
            Else
                sFirstColumnName = "Entity"
            End If
            ' Clears old cell errors on every row, including the last one. The Rate and EquityRate
            ' errors are cleared only where those columns are checked.
            With dgTop
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        .Rows(iCount).Cells(sFirstColumnName).ErrorText = ""
                        .Rows(iCount).Cells("Header").ErrorText = ""
                        .Rows(iCount).Cells("TransDesc").ErrorText = ""
                        If bIsGroupLevel = False Then
                            .Rows(iCount).Cells("Rate").ErrorText = ""
                            If blnCheckEquityRate = True Then
                                .Rows(iCount).Cells("EquityRate").ErrorText = ""
                            End If
                        End If
                    Next
                End If
            End With
            With dgTop
                If .Rows.Count > 0 Then
                    ' Every check loop stops at Rows.Count - 2, so the last grid row is never
                    ' validated. A grid of one row gets no required-field checks and leaves
                    ' bGotData False.
                    If .Rows.Count - 1 <> 0 Then
                        For iCount = 0 To .Rows.Count - 2
                            ' Tags hold the selected codes, so a cell counts as empty when its Tag
                            ' is empty, whatever text it shows.
                            If IsDBStrNull(.Rows(iCount).Cells(sFirstColumnName).Tag) = "" Then
                                sMsgID = ""
                                If bIsGroupLevel = True Then
                                    sMsgID = "InvalidcboEntity"
                                Else
                                    sMsgID = "InvalidcboEntity"
                                End If
                                .Rows(iCount).Cells(sFirstColumnName).ErrorText = clsError.resourcesError.GetString(sMsgID)
                                iErrCtr += 1
                            Else
                                ' bGotData becomes True if any required cell in any checked row
                                ' has a value. gf_ValidatedCommon uses it to reject data entered
                                ' without a group.
                                bGotData = True
                            End If
                            If IsDBStrNull(.Rows(iCount).Cells("Header").Tag) = "" Then
                                .Rows(iCount).Cells("Header").ErrorText = clsError.resourcesError.GetString("InvalidCFHeader")
                                iErrCtr += 1
                            Else
                                bGotData = True
                            End If
                            If IsDBStrNull(.Rows(iCount).Cells("TransDesc").Tag) = "" Then
                                .Rows(iCount).Cells("TransDesc").ErrorText = clsError.resourcesError.GetString("InvalidCFTransactionDesc")
                                iErrCtr += 1
                            Else
                                bGotData = True
                            End If
                        Next
                    End If
                End If
            End With
            'Common Header Checking
            If iErrCtr > 0 Then
                ' Required-field errors end validation here, before the hierarchy or rate checks
                ' run.
                ErrorProvider.SetError(dgTop, clsError.resourcesError.GetString("SolveErr"))
                bIsOk = False
                Exit Function
            End If
            ' gf_ValidatedCommon clears the ErrorProvider again but leaves cell error texts alone,
            ' so the errors set above still show.
            If gf_ValidatedCommon(ErrorProvider, bIsGroupLevel, cboGroup, bGotData, dgTop, cboPeriod, sFirstColumnName) = False Then
                bIsOk = False
                Exit Function
            End If

            ' The counter is reset so that only rate errors decide the next stage.
            iErrCtr = 0
            ' Rates are validated only at entity level; group-level rows have no Rate check.
            If bIsGroupLevel = False Then
                With dgTop
                    If .Rows.Count > 0 Then
                        If .Rows.Count - 1 <> 0 Then
                            For iCount = 0 To .Rows.Count - 2
                                ' A zero rate and a negative rate get different messages. A value
                                ' cannot be both, so each row gets at most one Rate error.
                                If IsDBNumberNull(.Rows(iCount).Cells("Rate").Value) = 0 Then
                                    .Rows(iCount).Cells("Rate").ErrorText = clsError.resourcesError.GetString("ErrExchangeRate")
                                    iErrCtr += 1
                                End If
                                If IsDBNumberNull(.Rows(iCount).Cells("Rate").Value) < 0 Then
                                    .Rows(iCount).Cells("Rate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                    iErrCtr += 1
                                End If
                                If blnCheckEquityRate = True Then
                                    ' The equity check depends on the form's subcategory lookup,
                                    ' not on the row, so it gives the same answer for every row.
                                    ' An EquityRate is required only when that subcategory is an
                                    ' equity one.
                                    blnResult = pclsTrxCashFlowExtraEntry.gf_ValidatedEquitySubCat(cboSubCat.Text("Fin_SubCategoryCode"))
                                    If blnResult = True Then
                                        If IsDBNumberNull(.Rows(iCount).Cells("EquityRate").Value) = 0 Then
                                            .Rows(iCount).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("ErrExchangeRate")
                                            iErrCtr += 1
                                        End If
                                        If IsDBNumberNull(.Rows(iCount).Cells("EquityRate").Value) < 0 Then
                                            .Rows(iCount).Cells("EquityRate").ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                            iErrCtr += 1
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End With
            End If
            If iErrCtr > 0 Then
                ErrorProvider.SetError(dgTop, clsError.resourcesError.GetString("SolveErr"))
                bIsOk = False
                Exit Function
            End If
            iErrCtr = 0

            ' Each checked row is compared with every later checked row. The last checked row has
            ' no later rows to compare, so it is skipped as the outer row.
            With dgTop
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 2
                        If iCount <> .Rows.Count - 2 Then
                            iTempErrCounter = 0
                            ' Rows count as duplicates when the key column tag, Header tag,
                            ' TransDesc tag and Amount are equal. Entity level also needs Rate to
                            ' match, and EquityRate too when blnCheckEquityRate is set. Numbers
                            ' are compared exactly.
                            For i = .Rows.Count - 2 To iCount + 1 Step -1
                                'Record Already Exist
                                If IsDBStrNull(.Rows(iCount).Cells(sFirstColumnName).Tag) = IsDBStrNull(.Rows(i).Cells(sFirstColumnName).Tag) And
                                IsDBStrNull(.Rows(iCount).Cells("Header").Tag) = IsDBStrNull(.Rows(i).Cells("Header").Tag) And
                                IsDBStrNull(.Rows(iCount).Cells("TransDesc").Tag) = IsDBStrNull(.Rows(i).Cells("TransDesc").Tag) And
                                IsDBNumberNull(.Rows(iCount).Cells("Amount").Value) = IsDBNumberNull(.Rows(i).Cells("Amount").Value) Then
                                    ' At group level the four shared fields are enough to call
                                    ' rows duplicates.
                                    If bIsGroupLevel = True Then
                                        iTempErrCounter += 1
                                        .Rows(i).Cells(sFirstColumnName).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                    End If
                                    If bIsGroupLevel = False Then
                                        If blnCheckEquityRate = False Then
                                            ' Without an equity check, the Rate value must also
                                            ' match.
                                            If IsDBNumberNull(.Rows(iCount).Cells("Rate").Value) = IsDBNumberNull(.Rows(i).Cells("Rate").Value) Then
                                                iTempErrCounter += 1
                                                .Rows(i).Cells(sFirstColumnName).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                            End If
                                        Else
                                            ' With the equity check on, EquityRate must match as
                                            ' well, even when the subcategory is not an equity
                                            ' one.
                                            If IsDBNumberNull(.Rows(iCount).Cells("Rate").Value) = IsDBNumberNull(.Rows(i).Cells("Rate").Value) And IsDBNumberNull(.Rows(iCount).Cells("EquityRate").Value) = IsDBNumberNull(.Rows(i).Cells("EquityRate").Value) Then
                                                iTempErrCounter += 1
                                                .Rows(i).Cells(sFirstColumnName).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            ' Example: if rows 0 and 2 are identical, row 2 is flagged inside the
                            ' inner loop and row 0 here. iErrCtr rises once for each outer row
                            ' that has any duplicate.
                            If iTempErrCounter > 0 Then
                                iErrCtr += 1
                                .Rows(iCount).Cells(sFirstColumnName).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                            End If
                        End If
                    Next
                End If
            End With
            If iErrCtr > 0 Then
                ErrorProvider.SetError(dgTop, clsError.resourcesError.GetString("SolveErr"))
                bIsOk = False
                Exit Function
            End If
        Catch ex As Exception
            ' Any exception makes the whole validation fail, after the shared error handler has
            ' run.
            bIsOk = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return bIsOk
    End Function

    '**********************************************
    'Name: gf_ValidatedCommon
    'Returns: Boolean
    'Function: validate the record for movement
    '**********************************************
    Private Function gf_ValidatedCommon(ByRef ErrorProvider As ErrorProvider, ByRef bIsGroupLevel As Boolean, ByRef cboGroup As FMerge_LookUp, ByRef bGotData As Boolean, ByRef dgTop As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef sFirstColumnName As String) As Boolean
        Dim bIsOk As Boolean
        Dim iCount As Integer
        Dim iErrCtr As Integer
        Dim dsData As DataSet
        Dim adrUpdate() As DataRow
        Dim sMsgID As String
        Try
            bIsOk = True
            ' Clears the grid-level error icon set by the caller; the cell error texts stay.
            ErrorProvider.Clear()
            iErrCtr = 0
            'Common Header Checking
            If bIsGroupLevel = True Then
                If cboGroup.Text.Trim = "" Then
                    If bGotData = True Then
                        ErrorProvider.SetError(dgTop, clsError.resourcesError.GetString("ErrRecordExists"))
                        bIsOk = False
                        Exit Function
                    End If
                End If
            End If

            ' Hierarchy membership is checked only when a group is chosen. At entity level with no
            ' group, this method returns True.
            If cboGroup.Text.Trim <> "" Then
                dsData = New DataSet
                dsData = pclsCashFlowStatement.gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                With dsData
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Rows without an EntityID are deleted from the highest index
                                ' down, so deleting does not shift the rows still to be visited.
                                ' DataTable.Select skips rows marked Deleted by default.
                                For iCount = .Rows.Count - 1 To 0 Step -1
                                    If IsDBStrNull(.Rows(iCount).Item("EntityID")) = "" Then
                                        .Rows(iCount).Delete()
                                    End If
                                Next
                            End If
                        End With
                    End If
                End With

                With dgTop
                    If .Rows.Count > 0 Then
                        For iCount = 0 To .Rows.Count - 2
                            ' Each checked row's key tag must match an EntityID in the group's
                            ' hierarchy for the period. If the dataset holds no table, Tables(0)
                            ' throws and the Catch returns False.
                            adrUpdate = dsData.Tables(0).Select("EntityID = '" & IsDBStrNull(.Rows(iCount).Cells(sFirstColumnName).Tag) & "'")
                            If adrUpdate.Length = 0 Then
                                sMsgID = ""
                                ' The message differs by level, but both levels match the tag
                                ' against the EntityID column.
                                If bIsGroupLevel = True Then
                                    sMsgID = "GroupOutHierachy"
                                Else
                                    sMsgID = "EntityOutHierachy"
                                End If
                                .Rows(iCount).Cells(sFirstColumnName).ErrorText = clsError.resourcesError.GetString(sMsgID)
                                iErrCtr += 1
                            End If
                        Next
                    End If
                End With
            End If
            ' Hierarchy errors fail validation, and a grid-level message points the user to the
            ' marked cells.
            If iErrCtr > 0 Then
                ErrorProvider.SetError(dgTop, clsError.resourcesError.GetString("SolveErr"))
                bIsOk = False
                Exit Function
            End If
        Catch ex As Exception
            bIsOk = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return bIsOk
    End Function

End Class
