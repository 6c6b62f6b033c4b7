' Keeps a three-level account mapping screen consistent and validates it before saving. An edited
' level-4 grid row is copied into its DataTable. The matching level-3 total is then rebuilt from
' all its level-4 rows, and after that the level-2 total from its level-3 rows, so the level-4
' write must happen before either sum. Validation runs as one ordered chain: required fields,
' spacing rules, code and description uniqueness, entity-and-period uniqueness, refresh selections
' and period locks, stopping at the first failure. Database checks query Trx_EditCOAMapping_Main,
' scoped by the shared clsData.GroupId.
Imports FMergeBusiness
Imports RalviRel
Imports System.Resources
Imports System.Data.SqlClient
Imports DrateTix
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Excel

Partial Public Class clsTrxEditCOAMapping
    Inherits clsData

#Region "Variable Declaration"
#End Region

#Region "Procedure"

    ''' <summary>
    ''' Finds the level-4 table row by the key held in the COA_Code cell's Tag, not its Value, and
    ''' copies the grid row's amounts into it. It then rolls totals up to level 3, which hands back
    ''' the level-2 code through a ByRef argument, and then up to level 2.
    ''' </summary>
    Public Sub gs_L4DGV_RowEdit(ByRef dgvL4 As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, _
                                ByRef dtblL4 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL2 As DataTable)
        Dim sFinCode As String
        Dim sFin_COA_LevelThree_Code As String
        Dim sFin_COA_LevelTwo_Code As String
        Dim drowL4 As DataRow()

        Try
            ' Starts empty so that, when no level-3 row matches, the code stays empty and the
            ' level-2 rollup below is skipped.
            sFin_COA_LevelTwo_Code = ""
            sFinCode = dgvL4.Rows(iRowIndex).Cells("COA_Code").Tag
            sFin_COA_LevelThree_Code = dgvL4.Rows(iRowIndex).Cells("Fin_COA_LevelThree_Code").Value

            With dtblL4
                If .Rows.Count > 0 Then
                    ' Only the first matching row is updated; with no match nothing is written,
                    ' but the rollups below still run.
                    drowL4 = .Select("Fin_COA_Code = '" & sFinCode & "'")
                    If drowL4.Length > 0 Then
                        ' Amounts are stored through clsExtended.FormatNumber, and the level-3 sum
                        ' reads them back through clsExtended.IsDBNumberNull.
                        drowL4(0)("DraftL4Amt") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("DraftL4Amount").Value), True)
                        drowL4(0)("SysManAmt") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("SysManAmt").Value), True)
                        drowL4(0)("Edit") = dgvL4.Rows(iRowIndex).Cells("EditSysManAmt").Value
                        drowL4(0)("Variance") = clsExtended.FormatNumber(clsExtended.IsDBNumberNull(dgvL4.Rows(iRowIndex).Cells("Var").Value), True)
                    End If
                End If
            End With

            'Perform the Updating for level 3
            Call gs_DTBLL3_RowEdit(dtblL3, sFin_COA_LevelThree_Code, sFin_COA_LevelTwo_Code, dtblL4)

            'Perform the updating for level 2
            If sFin_COA_LevelTwo_Code <> "" Then
                ' Runs only after the level-3 totals are rewritten, because the level-2 sum reads
                ' those level-3 totals.
                Call gs_DTBLL2_RowEdit(dtblL2, sFin_COA_LevelTwo_Code, dtblL3)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes one level-3 row from scratch by summing every level-4 row that shares its
    ''' level-three code. For example, level-4 draft amounts of 100 and 50 give a DraftL3Amt of 150
    ''' before formatting.
    ''' </summary>
    Private Sub gs_DTBLL3_RowEdit(ByRef dtblL3 As DataTable, ByRef sFin_COA_LevelThree_Code As String, ByRef sFin_COA_LevelTwo_Code As String, ByRef dtblL4 As DataTable)
        Dim iRowCount As Integer
        Dim dDraftL3Amt, dSysManL3Amt, dVariance As Double
        Dim drowL4 As DataRow()
        Dim drowL3 As DataRow()

        With dtblL3
            If .Rows.Count > 0 Then
                drowL3 = .Select("Fin_COA_LevelThree_Code = '" & sFin_COA_LevelThree_Code & "'")

                If drowL3.Length > 0 Then
                    ' This ByRef assignment is how gs_L4DGV_RowEdit learns which level-2 row to
                    ' recompute next.
                    sFin_COA_LevelTwo_Code = drowL3(0)("Fin_COA_LevelTwo_Code")
                    ' Totals are reset on every call, so the result is a full re-sum and not an
                    ' adjustment to the old value.
                    dDraftL3Amt = 0
                    dSysManL3Amt = 0
                    dVariance = 0

                    drowL4 = dtblL4.Select("Fin_COA_LevelThree_Code = '" & sFin_COA_LevelThree_Code & "'")

                    If drowL4.Length > 0 Then

                        For iRowCount = 0 To drowL4.Length - 1
                            dDraftL3Amt = dDraftL3Amt + clsExtended.IsDBNumberNull(drowL4(iRowCount)("DraftL4Amt"))
                            dSysManL3Amt = dSysManL3Amt + clsExtended.IsDBNumberNull(drowL4(iRowCount)("SysManAmt"))
                            dVariance = dVariance + clsExtended.IsDBNumberNull(drowL4(iRowCount)("Variance"))
                        Next

                    End If

                    ' Written even when no level-4 rows match, which leaves the level-3 totals at
                    ' 0.
                    drowL3(0)("DraftL3Amt") = clsExtended.FormatNumber(dDraftL3Amt, True)
                    drowL3(0)("SysManAmt") = clsExtended.FormatNumber(dSysManL3Amt, True)
                    drowL3(0)("Variance") = clsExtended.FormatNumber(dVariance, True)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Applies the same re-sum one level up: every level-3 row with this level-two code is added
    ''' into the single level-2 row. The level-3 totals it reads must already be current.
    ''' </summary>
    Private Sub gs_DTBLL2_RowEdit(ByRef dtblL2 As DataTable, ByRef sFin_COA_LevelTwo_Code As String, ByRef dtblL3 As DataTable)
        Dim iRowCount As Integer
        Dim dDraftL2Amt, dSysManL2Amt, dVariance As Double
        Dim drowL2, drowL3 As DataRow()

        With dtblL2
            If .Rows.Count > 0 Then
                drowL2 = .Select("Fin_COA_LevelTwo_Code = '" & sFin_COA_LevelTwo_Code & "'")

                If drowL2.Length > 0 Then
                    dDraftL2Amt = 0
                    dSysManL2Amt = 0
                    dVariance = 0

                    drowL3 = dtblL3.Select("Fin_COA_LevelTwo_Code = '" & sFin_COA_LevelTwo_Code & "'")

                    If drowL3.Length > 0 Then

                        For iRowCount = 0 To drowL3.Length - 1
                            dDraftL2Amt = dDraftL2Amt + clsExtended.IsDBNumberNull(drowL3(iRowCount)("DraftL3Amt"))
                            dSysManL2Amt = dSysManL2Amt + clsExtended.IsDBNumberNull(drowL3(iRowCount)("SysManAmt"))
                            dVariance = dVariance + clsExtended.IsDBNumberNull(drowL3(iRowCount)("Variance"))
                        Next

                    End If

                    drowL2(0)("DraftL2Amt") = clsExtended.FormatNumber(dDraftL2Amt, True)
                    drowL2(0)("SysManAmt") = clsExtended.FormatNumber(dSysManL2Amt, True)
                    drowL2(0)("Variance") = clsExtended.FormatNumber(dVariance, True)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Only column index 3 gets a number box through AddNumberBox; a click on any other column does
    ''' nothing.
    ''' </summary>
    Public Sub gf_AccountDatagridLookupColumn(ByRef dgvAccount As DrateTix.FMerge_DataGridViewEntry, ByRef intClickColumn As Integer)
        Try
            Select Case intClickColumn
                Case 3
                    dgvAccount.AddNumberBox(True, 2, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Requires a non-blank entity and then a non-blank period. It stops at the first blank, so at
    ''' most one error mark is shown, and Clear removes marks left by earlier checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            End If

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Requires both the data-type lookup and the mapping-sort lookup to be filled. On failure it
    ''' switches to the tab that holds the blank control so its error mark is visible.
    ''' </summary>
    Public Function gf_ValidateRefresh(ByRef ErrorProvider As ErrorProvider, ByRef cboTBType As DrateTix.FMerge_LookUp, ByRef tabEditCOA As System.Windows.Forms.TabControl, ByRef cboMappingSort As DrateTix.FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            gf_ValidateRefresh = True

            If cboTBType.Text.Trim = "" Then
                ErrorProvider.SetError(cboTBType, clsError.resourcesError.GetString("DefineData"))
                tabEditCOA.SelectTab("TabCompareTB")
                gf_ValidateRefresh = False
                Exit Function
            End If

            If cboMappingSort.Text.Trim = "" Then
                ErrorProvider.SetError(cboMappingSort, clsError.resourcesError.GetString("DefineData"))
                tabEditCOA.SelectTab("TabCOAMapping")
                gf_ValidateRefresh = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRefresh = False
        End Try
    End Function

    ''' <summary>
    ''' Main save check. Each stage returns False at its first failure, and True is set only after
    ''' every stage passes. Each called overload clears the ErrorProvider itself, so only the mark
    ''' from the failing stage remains.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef sFinCode As String, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef cboTBType As DrateTix.FMerge_LookUp, _
                                ByRef tabEditCOA As System.Windows.Forms.TabControl, _
                                ByRef cboMappingSort As DrateTix.FMerge_LookUp) As Boolean
        Dim sValue, sLastChar As String

        Try
            ErrorProvider.Clear()

            ' A blank code is rejected before the uniqueness queries run.
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidXBRLSetCode"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                gf_Validate = False
                Exit Function
            End If

            'Check whether having space within the code
            sValue = txtCode.Text
            ' Tests the untrimmed text, so leading, trailing and inner spaces all fail; for
            ' example "AB C" is rejected with CodeWithSpace.
            If sValue.Contains(" ") Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                gf_Validate = False
                Exit Function
            End If

            If txtDescription.Text.Trim <> "" Then
                'Check First Character in Description
                sLastChar = txtDescription.Text.Substring(0, 1)
                ' For example " Cash" fails here with SpaceInFrontDesc, and "Cash " fails at the
                ' next check with SpaceAtBackDesc.
                If sLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    gf_Validate = False
                    Exit Function
                End If

                'Check Last Character in Description
                sLastChar = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sLastChar = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' iType 0 checks the code against other records in the group; the next call, with
            ' iType 1, checks the description.
            If gf_Validate(ErrorProvider, 0, txtCode, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, 1, txtDescription, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, cboEntity, cboPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' The four-argument overload rejects a second record with the same entity and period.
            If gf_Validate(ErrorProvider, cboEntity, cboPeriod, sFinCode) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_ValidateRefresh(ErrorProvider, cboTBType, tabEditCOA, cboMappingSort) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Lock check on the period currently selected in the lookup.
            If clsData.gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' Lock check on the period already stored for an existing record; False marks this as
            ' a save, not a delete.
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                gf_Validate = False
                Exit Function
            End If
            ' Reached only when every stage above has passed.
            gf_Validate = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks that no other record in the group already uses this code (iType 0) or description
    ''' (any other iType). Single quotes are doubled before the value goes into the SQL text, so
    ''' O'Brien is sent as O''Brien. When a row is found, it marks the textbox with RedundantName or
    ''' redundantDescription. If an exception occurs, the handler is called with False and the
    ''' function keeps the True set at its start.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef iType As Integer, ByRef txtValidatedObj As DrateTix.FMerge_TextBox, _
                                 ByRef sFinCode As String) As Boolean
        Dim dsValidate As DataSet
        Dim sSQLCmd, sObjLbl, sValidate As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True
            dsValidate = New DataSet

            sValidate = txtValidatedObj.Text.Trim
            'If Contained ', then replace with ''
            sValidate = sValidate.Replace("'", "''")

            ' GroupCode scoping limits duplicates to records of the current group.
            sSQLCmd = "SELECT * FROM Trx_EditCOAMapping_Main WITH (NOLOCK) WHERE GroupCode='" & clsData.GroupId & "' AND "

            If iType = 0 Then
                sSQLCmd += "Code = '" & sValidate & "'"
            Else
                sSQLCmd += "Description = '" & sValidate & "'"
            End If

            ' A non-empty sFinCode is the record being edited, and excluding it stops an unchanged
            ' save from matching itself; when it is empty, every record is compared.
            If sFinCode <> "" Then
                sSQLCmd += " AND Fin_EditCOAMapping_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsValidate = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sObjLbl = ""
                            If iType = 0 Then
                                sObjLbl = "RedundantName"
                            Else
                                sObjLbl = "redundantDescription"
                            End If
                            ' The resource key is chosen from iType, so the message names the
                            ' field that clashed.
                            ErrorProvider.SetError(txtValidatedObj, clsError.resourcesError.GetString(sObjLbl))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Rejects a second record in the group with the same entity and period codes, read from the
    ''' named columns of the two lookups. The record being edited is excluded, as in the code check.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean
        Dim dsValidate As DataSet
        Dim sSQLCmd As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True
            dsValidate = New DataSet

            sSQLCmd = "SELECT * FROM Trx_EditCOAMapping_Main WITH (NOLOCK) " + _
                        "WHERE GroupCode='" & clsData.GroupId & "' AND " + _
                        "EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " + _
                        "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            If sFinCode <> "" Then
                sSQLCmd += " AND Fin_EditCOAMapping_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsValidate = clsConnection.gf_ExecuteDataset(sSQLCmd)
            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Both lookups are marked, because the clash comes from the pair and
                            ' not from either value alone.
                            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                            ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' As in the code check, an exception reaches the handler with False and leaves the
            ' True result in place.
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function


    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, ByRef bIsDelete As Boolean, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean
        Dim dsChk As DataSet
        Dim sSQLCmd, sPeriodCode, sErrMsg As String

        Try
            gf_ValidateRecord = True

            ' An empty code means a new, unsaved record with no stored period, so it passes at
            ' once.
            If sFinCode = "" Then
                Exit Function
            End If

            ' Stays "0" when the lookup finds no row, and is passed on that way.
            sPeriodCode = "0"
            dsChk = New DataSet
            sSQLCmd = "SELECT Fin_Period_Code FROM Trx_EditCOAMapping_Main WITH (NOLOCK) " & _
                      "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                        "Fin_EditCOAMapping_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsChk = clsConnection.gf_ExecuteDataset(sSQLCmd)

            With dsChk
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sPeriodCode = .Rows(0)("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            sErrMsg = ""
            ' gf_ValidateYearLockRecord fills sErrMsg through its ByRef argument, and that text
            ' becomes the error shown on the period lookup.
            If clsData.gf_ValidateYearLockRecord(sPeriodCode, bIsDelete, False, sErrMsg) = False Then
                ErrorProvider.SetError(cboPeriod, sErrMsg)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            ' Unlike the two uniqueness checks, an exception here shows the error and returns
            ' False.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

#End Region

End Class
