' Validation helpers for the report package batch, each checking the inputs of one report tab
' before it is run. Each method clears the ErrorProvider, sets its own result to True, then tests
' controls in a fixed order. At the first failure it attaches a message from
' clsError.resourcesError to the offending control and returns False, so only one problem is shown
' per call. The NCI check in direct mode goes on to a second overload that queries the database,
' and that overload relies on the caller having already cleared the ErrorProvider.
Imports FMergeBusiness

Partial Public Class clsRptPackageFSBatch
    Inherits clsData

#Region " Private Methods "

#End Region

#Region " Validation "

    ''' <summary>
    ''' Requires a from period, a level and a details view, and forbids hiding both the adjusted
    ''' balance brought forward and the prior-year adjustments at once. Any exception gives False
    ''' without being reported.
    ''' </summary>
    Private Function gf_ValidateSOCIE(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboDetails As DrateTix.FMerge_LookUp, ByRef chkHideAdjBalBf As System.Windows.Forms.CheckBox, ByRef chkHidePYA As System.Windows.Forms.CheckBox) As Boolean
        Try
            ErrorProvider.Clear()
            ' Assigning the function name sets the default result, so reaching End Function
            ' without an early Return reports True.
            gf_ValidateSOCIE = True

            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboLevel.Text.Trim() = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                Return False
            End If
            If cboDetails.Text.Trim() = "" Then
                ErrorProvider.SetError(cboDetails, clsError.resourcesError.GetString("InvalidView"))
                Return False
            End If
            ' And binds looser than the comparison, so the test is true only when both boxes are
            ' checked. Both controls get the same message so the conflict shows on each.
            If chkHideAdjBalBf.Checked And chkHidePYA.Checked = True Then
                ErrorProvider.SetError(chkHideAdjBalBf, clsError.resourcesError.GetString("ErrHideAdjBalBFHidePYA"))
                ErrorProvider.SetError(chkHidePYA, clsError.resourcesError.GetString("ErrHideAdjBalBFHidePYA"))
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Requires an option type, a period and a level, and a cash flow reconciliation description
    ''' only when exporting. Unlike the SOCIE check, exceptions go to gclsError.gf_ErrorHandler
    ''' before False is returned.
    ''' </summary>
    Private Function gf_ValidateSOCF(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboOptionType As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef sType As String, ByRef cboCFReconDesc As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateSOCF = True

            If cboOptionType.Text.Trim = "" Then
                ErrorProvider.SetError(cboOptionType, clsError.resourcesError.GetString("DefineData"))
                Return False
            End If
            If cboPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If
            If cboLevel.Text.Trim() = "" Then
                ErrorProvider.SetError(cboLevel, clsError.resourcesError.GetString("InvalidLevel"))
                Return False
            End If
            ' The reconciliation description is demanded only when sType is exactly "Export"; any
            ' other value skips that check.
            If sType = "Export" Then
                If cboCFReconDesc.Text.Trim() = "" Then
                    ErrorProvider.SetError(cboCFReconDesc, clsError.resourcesError.GetString("InvalidData"))
                    Return False
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Year and period ranges are compared only when both ends are filled, so a blank end passes.
    ''' The view and the sort order are required in every case.
    ''' </summary>
    Private Function gf_ValidateJrCOA(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef cboView As DrateTix.FMerge_LookUp, ByRef cboSortBy As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateJrCOA = True

            If cboFromYear.Text.Trim() <> "" And cboToYear.Text.Trim() <> "" Then
                ' Ordering uses the StartDate values read from each year lookup, and a from-year
                ' starting after the to-year is flagged on the from-year control. A value CDate
                ' cannot convert raises an exception, which the Catch turns into False.
                If CDate(cboFromYear.Text("StartDate")) > CDate(cboToYear.Text("StartDate")) Then
                    ErrorProvider.SetError(cboFromYear, clsError.resourcesError.GetString("InvFromYear"))
                    Return False
                End If
            End If

            If cboFromPeriod.Text.Trim() <> "" And cboToPeriod.Text.Trim() <> "" Then
                ' Period codes pass through clsExtended.IsDBNumberNothing before the greater-than
                ' test. If the from side yields 7 and the to side yields 3, the from-period is
                ' flagged; 3 to 7 passes.
                If clsExtended.IsDBNumberNothing(cboFromPeriod.Text("Fin_Period_Code")) > clsExtended.IsDBNumberNothing(cboToPeriod.Text("Fin_Period_Code")) Then
                    ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvFromPeriod"))
                    Return False
                End If
            End If

            If cboView.Text.Trim() = "" Then
                ErrorProvider.SetError(cboView, clsError.resourcesError.GetString("InvalidRecordProceed"))
                Return False
            End If

            If cboSortBy.Text.Trim() = "" Then
                ErrorProvider.SetError(cboSortBy, clsError.resourcesError.GetString("InvalidRecordProceed"))
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' One of the three report types must be picked, and fixed shareholding then needs a
    ''' percentage. Direct mode continues with the database check in the two-argument overload.
    ''' </summary>
    Private Function gf_ValidateNCI(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                     ByRef rbtnDirect As System.Windows.Forms.RadioButton, _
                                                     ByRef rbtnEffective As System.Windows.Forms.RadioButton, _
                                                     ByRef rbtnFixed As System.Windows.Forms.RadioButton, _
                                                     ByRef cboPercentageShareholding As DrateTix.FMerge_LookUp, _
                                                     ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateNCI = True
            ' With no radio button checked, all three get the error, since none of them is at
            ' fault on its own.
            If rbtnDirect.Checked = False And rbtnEffective.Checked = False And rbtnFixed.Checked = False Then
                ErrorProvider.SetError(rbtnDirect, clsError.resourcesError.GetString("InvalidReportType"))
                ErrorProvider.SetError(rbtnEffective, clsError.resourcesError.GetString("InvalidReportType"))
                ErrorProvider.SetError(rbtnFixed, clsError.resourcesError.GetString("InvalidReportType"))
                Return False
            End If

            If rbtnFixed.Checked = True Then
                If Trim(cboPercentageShareholding.Text) = "" Then
                    ErrorProvider.SetError(cboPercentageShareholding, clsError.resourcesError.GetString("InvalidFixedShareholding"))
                    Return False
                End If
            End If

            If rbtnDirect.Checked = True Then
                ' The overload does not clear the ErrorProvider and so relies on the Clear above.
                ' Its False result is passed straight back.
                If gf_ValidateNCI(ErrorProvider, cboEntity) = False Then
                    Return False
                End If
            End If

        Catch ex As Exception
            gf_ValidateNCI = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks that a group with an active subsidiary has at least one entity formula. The first
    ''' query counts current history rows (EndDate IS NULL) of entity type 2 for GroupId. Only a
    ''' positive count triggers the second count against M_Entity_Formula.
    ''' </summary>
    Private Function gf_ValidateNCI(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                     ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean

        Try
            gf_ValidateNCI = True
            Dim strSql As String
            Dim ds As New DataSet
            Dim bHasSub As Boolean = False
            'check sub ---
            strSql = "SELECT COUNT(*) FROM M_Entity_Main WITH (NOLOCK) " & _
            "INNER JOIN Trx_Entity_History WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = Trx_Entity_History.Fin_Entity_Main_Code " & _
            "INNER JOIN M_EntityType WITH (NOLOCK) ON Trx_Entity_History.EntityTypeCode = M_EntityType.EntityTypeCode " & _
            "WHERE Group_Code = '" & Replace(CStr(GroupId), "'", "''") & "' " & _
            "AND EndDate IS NULL " & _
            "AND M_EntityType.EntityTypeCode = 2"
            ' GroupId is inlined into the SQL with each single quote doubled, so a value like a'b
            ' is sent as 'a''b'. No tables or no rows leave bHasSub False, and the formula check
            ' is then skipped.
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The first column of the first row holds the COUNT(*) result.
                            If .Rows(0).Item(0) > 0 Then
                                bHasSub = True
                            End If
                        End If
                    End With
                End If
            End With

            If bHasSub = True Then
                strSql = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "'"
                ' The first DataSet is disposed before the variable is reused for the formula
                ' count.
                ds.Dispose()
                ds = clsConnection.gf_ExecuteDataset(strSql)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Only a zero formula count fails, and the message is placed on
                                ' the entity lookup.
                                If .Rows(0).Item(0) = 0 Then
                                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidEntityFormula"))
                                    Return False
                                End If
                            End If
                        End With
                    End If
                End With
            End If

        Catch ex As Exception
            ' Exceptions from either query are reported through gclsError and give False.
            gf_ValidateNCI = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Requires only that a from period is chosen.
    ''' </summary>
    Private Function gf_ValidateAsso(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                                     ByRef cboFromPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateAsso = True

            If cboFromPeriod.Text.Trim() = "" Then
                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Entity-level packages may not include the Tab15 or Tab16 sheets. Each selected grid row with
    ''' one of those tab codes gets a row error, and any such row fails the check. With no entity
    ''' chosen, the grid is not inspected at all.
    ''' </summary>
    Private Function gf_ValidateNCIAsso(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef tabRptPackage As System.Windows.Forms.TabControl) As Boolean
        Try
            ErrorProvider.Clear()
            gf_ValidateNCIAsso = True

            Dim i As Integer
            Dim CountErr As Integer = 0
            Dim tmpTabCode As String = ""

            '***Check Entity Assc and RepSheet Type
            If cboEntity.Text.Trim() <> "" Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            ' Status errors are cleared on every row first, so marks from an
                            ' earlier run disappear from rows that are now deselected or valid.
                            .Rows(i).Cells("Status").ErrorText = ""
                            ' CBool of the Select cell value decides whether the row is part of
                            ' the package; only those rows are tested.
                            If CBool(.Rows(i).Cells("Select").Value) = True Then
                                tmpTabCode = CStr(.Rows(i).Cells("TabCode").Value)
                                If tmpTabCode = "Tab15" Or tmpTabCode = "Tab16" Then
                                    .Rows(i).Cells("Status").ErrorText = clsError.resourcesError.GetString("EntityRptNotAllow")
                                    CountErr = CountErr + 1
                                End If
                            End If
                        Next
                    End If
                End With
                ' CountErr only records whether any row failed. For example, two bad rows give 2
                ' and a single grid-level message.
                If CountErr <> 0 Then
                    ErrorProvider.SetError(dgvDetails, clsError.resourcesError.GetString("FixErr"))
                    ' SelectTab with a string picks the tab page by name, bringing the page named
                    ' Tab00 to the front after the grid is flagged.
                    tabRptPackage.SelectTab("Tab00")
                    Return False
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

#End Region

End Class
