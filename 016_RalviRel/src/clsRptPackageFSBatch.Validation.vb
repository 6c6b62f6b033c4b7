' Checks the batch report-package form before it is saved or run, and marks each problem on the
' form's ErrorProvider or on the offending grid cell. The main gf_Validate checks, in order: the
' header fields, the group/entity pair, then each ticked row of the details grid. Rows whose
' worksheet names pass are handed by TabCode to the matching tab validator. A header or tab
' failure stops at once and switches to the relevant tab, while name errors are counted across all
' rows and reported together on Tab00. Last come the at-least-one-row check and
' gf_ValidateNCIAsso; any exception is sent to gclsError and yields False.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Reporting.WinForms
Imports FMergeBusiness
Imports FMergeBusiness.clsError

Partial Public Class clsRptPackageFSBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True only when every check passes. Each failing branch sets the marker, sets False
    ''' and exits at once, so at most one ErrorProvider message is shown per call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef RptForm As RalviRel.Rpt_Package_FS_Batch, Optional ByVal sType As String = "Save") As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            ' The batch name is checked only for the default "Save" mode; any other sType skips
            ' straight to the import location.
            If sType = "Save" Then
                'Batch Name
                If RptForm.cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(RptForm.cboBatch, resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' Length is measured on the untrimmed text, so leading or trailing spaces count
                ' toward the 255-character limit.
                If RptForm.cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(RptForm.cboBatch, resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Import Location
            With RptForm
                ' Import location rules are delegated to the shared pclsRptPackageCommon
                ' validator, which gets the same ErrorProvider to mark the text box.
                If Not pclsRptPackageCommon.gf_Validate(ErrorProvider, .txtImportLocation) Then
                    gf_Validate = False
                    Exit Function
                End If
            End With
            'Prefix
            If CType(RptForm.txtPrefix, TextBox).Text.Trim = "" Then
                ErrorProvider.SetError(RptForm.txtPrefix, resourcesError.GetString("InvalidPrefix"))
                gf_Validate = False
                Exit Function
            End If
            'Suffix
            If CType(RptForm.txtSuffix, TextBox).Text.Trim = "" Then
                ErrorProvider.SetError(RptForm.txtSuffix, resourcesError.GetString("InvalidSuffix"))
                gf_Validate = False
                Exit Function
            End If
            'File Name
            If RptForm.chkDefaultName.Checked = False Then
                If CType(RptForm.txtFileName, TextBox).Text.Trim = "" Then
                    ErrorProvider.SetError(RptForm.txtFileName, resourcesError.GetString("InvalidFileName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'Group
            With RptForm
                ' The overload below clears the ErrorProvider first. That is harmless here because
                ' any earlier failure has already exited.
                If Not gf_Validate(ErrorProvider, .cboGroup, .cboEntity) Then
                    gf_Validate = False
                    Exit Function
                End If
            End With

            ' iSelectRecord counts ticked rows whose names passed, iCntError counts name errors
            ' across all rows, and bCommit tracks whether the current row is still valid.
            Dim iSelectRecord As Integer = 0
            Dim iCntError As Integer = 0
            Dim sTabCode As String = ""
            Dim bCommit As Boolean = True
            Dim sCheckDec As String = ""
            Dim sCheckWsName As String = ""
            Dim dtRpt As DataTable
            Dim drRow() As DataRow
            Dim drwRow As DataRow
            ' Scratch table of worksheet names already accepted in this pass, used only for
            ' duplicate detection; it is rebuilt on every call.
            dtRpt = New DataTable
            dtRpt.Columns.Add("CheckDec", GetType(String))

            With RptForm.dgvDetails
                If .Rows.Count > 0 Then
                    For I As Integer = 0 To .Rows.Count - 1
                        ' Clears the previous call's marker on every row, including unticked ones,
                        ' so stale errors do not linger.
                        .Rows(I).Cells("WsDesc").ErrorText = ""
                        ' The cell value is converted to Boolean. Unticked rows are neither
                        ' validated nor counted.
                        If .Rows(I).Cells("Select").Value Then
                            ' Reset for each row so one bad row does not block checks on the next.
                            bCommit = True

                            If clsExtended.IsDBStrNull(.Rows(I).Cells("WsDesc").Value) = "" Then
                                .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("DefineWsName")
                                iCntError = iCntError + 1
                                bCommit = False
                            Else
                                ' The limit is 29 characters, so a 30-character name fails here,
                                ' and the first/last-character checks below are skipped for it.
                                If Len(.Rows(I).Cells("WsDesc").Value) > 29 Then ' worksheet tab name can't more than 29 characters
                                    .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("MaxLenWsName")
                                    iCntError = iCntError + 1
                                    bCommit = False
                                End If

                                ' Each later check runs only while bCommit is still True, so a row
                                ' collects at most one ErrorText and adds at most 1 to iCntError.
                                If bCommit = True Then
                                    sCheckWsName = ""
                                    ' Takes the first character. A name like " Sales" gives " "
                                    ' and is rejected.
                                    sCheckWsName = .Rows(I).Cells("WsDesc").Value.ToString.Substring(0, 1)
                                    If sCheckWsName = " " Then ' worksheet tab name can't start with space
                                        .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("WsNameSpaceFront")
                                        iCntError = iCntError + 1
                                        bCommit = False
                                    End If
                                End If

                                If bCommit = True Then
                                    sCheckWsName = ""
                                    ' Takes the last character via Substring(Length - 1, 1). For
                                    ' "Sales " that is Substring(5, 1) = " ", so it is rejected.
                                    sCheckWsName = .Rows(I).Cells("WsDesc").Value.ToString.Substring(.Rows(I).Cells("WsDesc").Value.ToString.Length - 1, 1)
                                    If sCheckWsName = " " Then ' worksheet tab name can't end with space
                                        .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("WsNameSpaceBack")
                                        iCntError = iCntError + 1
                                        bCommit = False
                                    End If
                                End If

                                If bCommit = True Then
                                    ' The comparison is lowercased, so "History", "HISTORY" and
                                    ' "history" are all refused.
                                    If .Rows(I).Cells("WsDesc").Value.ToString.ToLower = "history" Then ' worksheet tab name can't be History
                                        .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("WsNameHistory")
                                        iCntError = iCntError + 1
                                        bCommit = False
                                    End If
                                End If

                                If bCommit = True Then
                                    sCheckWsName = ""
                                    sCheckWsName = .Rows(I).Cells("WsDesc").Value.Trim()
                                    ' Rejects any of the seven characters \ / * [ ] : ? anywhere
                                    ' in the trimmed name, e.g. "Q1/Q2".
                                    If sCheckWsName.Contains("\") Or sCheckWsName.Contains("/") Or sCheckWsName.Contains("*") Or sCheckWsName.Contains("[") Or sCheckWsName.Contains("]") Or sCheckWsName.Contains(":") Or sCheckWsName.Contains("?") Then
                                        .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("WorksheetNameSpecialChar") ' worksheet tab name can't include  \ / * [ ] : ?
                                        iCntError = iCntError + 1
                                        bCommit = False
                                    End If
                                End If

                                If bCommit = True Then
                                    sCheckDec = ""
                                    sCheckDec = .Rows(I).Cells("WsDesc").Value.Trim
                                    sCheckWsName = ""
                                    sCheckWsName = sCheckDec

                                    ' Single quotes are doubled so the name can sit inside the
                                    ' quoted Select filter. "Bob's" becomes 'Bob''s' and does not
                                    ' break the expression.
                                    sCheckWsName = sCheckWsName.Replace("'", "''")
                                    ' DataTable comparisons are case-insensitive by default, so
                                    ' "Sales" and a later "SALES" count as duplicates. The first
                                    ' occurrence is kept and the later row gets the error.
                                    drRow = dtRpt.Select("CheckDec = '" & sCheckWsName & "'")
                                    If drRow.Length = 0 Then
                                        drwRow = dtRpt.NewRow()
                                        drwRow("CheckDec") = sCheckDec
                                        dtRpt.Rows.Add(drwRow)
                                    Else
                                        .Rows(I).Cells("WsDesc").ErrorText = resourcesError.GetString("InvalidWsNameUsed")
                                        iCntError = iCntError + 1
                                        bCommit = False
                                    End If
                                End If
                            End If

                            ' Only rows that passed every name check reach tab validation. A tab
                            ' failure exits immediately, even if earlier rows already hold name
                            ' errors that are then not summarised.
                            If bCommit = True Then
                                iSelectRecord = iSelectRecord + 1

                                ' The TabCode cell gives both the validator to run and the tab
                                ' page to select when it fails.
                                sTabCode = .Rows(I).Cells("TabCode").Value
                                Select Case sTabCode
                                    Case "Tab01"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod1, RptForm.cboLevel1, RptForm.cboFormatType1) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    ' Tabs 01 to 06, 11 and 12 all run the shared
                                    ' period/level/format check, each on its own numbered
                                    ' controls.
                                    Case "Tab02"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod2, RptForm.cboLevel2, RptForm.cboFormatType2) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab03"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod3, RptForm.cboLevel3, RptForm.cboFormatType3) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab04"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod4, RptForm.cboLevel4, RptForm.cboFormatType4) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab05"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod5, RptForm.cboLevel5, RptForm.cboFormatType5) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab06"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod6, RptForm.cboLevel6, RptForm.cboFormatType6) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab07"
                                        ' Passing Nothing for the format combo makes the helper
                                        ' skip the format check, so this tab needs only period and
                                        ' level.
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod7, RptForm.cboLevel7, Nothing) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab08"
                                        If Not gf_ValidateSOCIE(ErrorProvider, RptForm.cboFromPeriod8, RptForm.cboLevel8, RptForm.cboDetails8, RptForm.chkHideAdjBalBf8, RptForm.chkHidePYA8) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab09"
                                        ' The SOCF check also receives sType, so its rules can
                                        ' differ between save and other modes.
                                        If Not gf_ValidateSOCF(ErrorProvider, RptForm.cboOptionType9, RptForm.cboPeriod9, RptForm.cboLevel9, sType, RptForm.cboCFReconDesc9) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab10"
                                        ' Like Tab07, this tab has no format combo, so only period
                                        ' and level are checked.
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod10, RptForm.cboLevel10, Nothing) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab11"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod11, RptForm.cboLevel11, RptForm.cboFormatType11) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab12"
                                        If Not gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod12, RptForm.cboLevel12, RptForm.cboFormatType12) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    ' No check is done for Tab13. The row still counts toward
                                    ' iSelectRecord, as does any TabCode not listed here.
                                    Case "Tab13"

                                    Case "Tab14"
                                        ' This tab uses a year/period range with view and sort-by
                                        ' combos instead of the single period and level.
                                        If Not gf_ValidateJrCOA(ErrorProvider, RptForm.cboFromYear14, RptForm.cboToYear14, RptForm.cboFromPeriod14, RptForm.cboToPeriod14, RptForm.cboView14, RptForm.cboSortBy14) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab15"
                                        ' Period and level must pass before the NCI options are
                                        ' checked against the header entity. Either failure
                                        ' selects this tab.
                                        If gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ErrorProvider, RptForm.cboFromPeriod15, RptForm.cboLevel15, Nothing) Then
                                            If Not gf_ValidateNCI(ErrorProvider, RptForm.rbtnDirect15, RptForm.rbtnEffective15,
                                                                RptForm.rbtnFixed15, RptForm.cboPercentageShareholding15, RptForm.cboEntity) Then
                                                RptForm.tabRptPackage.SelectTab(sTabCode)
                                                gf_Validate = False
                                                Exit Function
                                            End If
                                        Else
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                    Case "Tab16"
                                        ' Only the from-period combo is checked for this tab.
                                        If Not gf_ValidateAsso(ErrorProvider, RptForm.cboFromPeriod16) Then
                                            RptForm.tabRptPackage.SelectTab(sTabCode)
                                            gf_Validate = False
                                            Exit Function
                                        End If
                                End Select
                            End If
                        End If
                    Next
                End If

            End With

            ' Runs only after the whole grid loop, so every bad name is marked before the user is
            ' sent back to the details tab.
            If Not iCntError = 0 Then
                ErrorProvider.SetError(RptForm.dgvDetails, resourcesError.GetString("ErrFixErrToCont"))
                RptForm.tabRptPackage.SelectTab("Tab00")
                gf_Validate = False
                Exit Function
            End If

            ' Reaching here means no name errors, so iSelectRecord equals the number of ticked
            ' rows. Zero means nothing was chosen to run.
            If Not iSelectRecord = 0 Then
            Else
                ErrorProvider.SetError(RptForm.dgvDetails, resourcesError.GetString("SelectRecordProceed"))
                RptForm.tabRptPackage.SelectTab("Tab00")
                gf_Validate = False
                Exit Function
            End If

            ' A final cross-check over the entity, the whole grid and the tab control, run only
            ' after every per-row check has passed.
            If Not gf_ValidateNCIAsso(ErrorProvider, RptForm.cboEntity, RptForm.dgvDetails, RptForm.tabRptPackage) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' Logs through gclsError with False as the second argument and makes the whole
            ' validation fail rather than rethrow.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Fails only when both group and entity are blank; filling either one passes. The error is
    ''' shown on the group combo.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                            ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

        Catch ex As Exception
            ' Any exception is logged and treated as a failed validation.
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function
    ''' <summary>
    ''' Checks period, then level, then format type, stopping at the first blank. A Nothing format
    ''' combo means the tab has none. Unlike the other two validators, its Catch returns False
    ''' without calling gclsError, so exceptions here are not logged.
    ''' </summary>
    Private Function gf_ValidateSOFPSOPLOCIDiscSegmentNCI(ByRef ErrorProvider As ErrorProvider, ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                               ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef cboFormatType As DrateTix.FMerge_LookUp) As Boolean
        Try
            ' Clearing here also drops any marker set by an earlier tab check in the same pass.
            ' Only the failing tab's marker survives, because the caller exits on that failure.
            ErrorProvider.Clear()
            gf_ValidateSOFPSOPLOCIDiscSegmentNCI = True

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_ValidateSOFPSOPLOCIDiscSegmentNCI = False
                Exit Function
            End If

            If cboLevel.Text.Trim = "" Then
                ErrorProvider.SetError(cboLevel, resourcesError.GetString("InvalidLevel"))
                gf_ValidateSOFPSOPLOCIDiscSegmentNCI = False
                Exit Function
            End If

            ' Callers pass Nothing for tabs without a format combo, which skips this branch.
            If Not cboFormatType Is Nothing Then
                If cboFormatType.Text.Trim = "" Then
                    ErrorProvider.SetError(cboFormatType, resourcesError.GetString("InvalidReportFormat"))
                    gf_ValidateSOFPSOPLOCIDiscSegmentNCI = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_ValidateSOFPSOPLOCIDiscSegmentNCI = False
        End Try
    End Function

End Class
