' Checks a SOCIE entry form before it is saved, running the stages in a fixed order and stopping
' at the first stage that fails. First the header lookups must be filled in, and no other saved
' entry may share the same group, sub group, entity, sub category and period. Then the OCI, SOCIE,
' prior-year adjustment and transfer grids are checked row by row, and the year-lock checks run
' last. Failures are shown through the ErrorProvider or through cell ErrorText, and a failing
' grid's tab is brought to the front. Every method here returns False when an exception is caught.
Imports FMergeBusiness
Imports System.data.sqlclient
Imports DrateTix
Partial Public Class clsTrxSOCIEEntry
    Inherits clsData

#Region "Function"
    ''' <summary>
    ''' Full save-time validation. Each stage returns False as soon as it fails, so later stages run
    ''' only when all earlier ones passed. Within one grid, every row is still checked, so all bad
    ''' cells in that grid are marked at once.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef cboGroup As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef cboMainCat As FMerge_LookUp, _
                                 ByRef cboSubCat As FMerge_LookUp, _
                                 ByRef dgvOCITranx As FMerge_DataGridViewEntry, _
                                 ByRef dgvSOCIETranx As FMerge_DataGridViewEntry, _
                                 ByRef dgvPYAdj As FMerge_DataGridViewEntry, _
                                 ByRef dgvTransferTop As FMerge_DataGridViewEntry, _
                                 ByRef tabSOCIEInput As TabControl, ByRef sFinSOCIECode As String) As Boolean
        Try
            ' Clearing first removes markers left by an earlier failed attempt. The header
            ' overload clears again, which does no harm because nothing has been set yet.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Header presence checks run before the database lookup, so the duplicate query never
            ' runs with empty lookups.
            If Not gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat) Then
                gf_Validate = False
                Exit Function
            End If

            ' Passing sFinSOCIECode selects the private duplicate-record overload, which skips the
            ' entry's own saved row when it is being edited.
            If Not gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, cboMainCat, cboSubCat, sFinSOCIECode) Then
                gf_Validate = False
                Exit Function
            End If

            ' nErrCount is reset before each grid, so only the current grid's errors decide
            ' whether that grid fails.
            Dim nErrCount As Integer = 0
            Dim i As Integer

            With dgvOCITranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Old cell errors are cleared on every row, even rows that are skipped
                        ' below, so no stale markers remain after the user fixes a row.
                        .Rows(i).Cells("OCISub").ErrorText = ""
                        ' A row counts as used only when the main cell's Tag holds a value. Rows
                        ' with an empty or DBNull Tag, such as a blank trailing row, are not
                        ' checked.
                        If IsDBStrNull(.Rows(i).Cells("OCIMain").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("OCISub").Value) = "" Then
                                .Rows(i).Cells("OCISub").ErrorText = resourcesError.GetString("InvalidOCISubTranx")
                                nErrCount = nErrCount + 1
                            End If
                        End If
                    Next
                End If
            End With

            If nErrCount <> 0 Then
                ErrorProvider.SetError(dgvOCITranx, resourcesError.GetString("SolveErr"))
                ' The tab is switched so the marked cells are visible. The tab names must match
                ' the TabControl's page names.
                tabSOCIEInput.SelectTab("tabpOCITranx")
                gf_Validate = False
                Exit Function
            End If

            nErrCount = 0
            With dgvSOCIETranx
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("SOCIEMain").ErrorText = ""
                        .Rows(i).Cells("SOCIESub").ErrorText = ""

                        ' In this grid the Type cell's Tag decides whether a row is used, and both
                        ' the main and sub descriptions are then required.
                        If IsDBStrNull(.Rows(i).Cells("Type").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Value) = "" Then
                                .Rows(i).Cells("SOCIEMain").ErrorText = resourcesError.GetString("InvalidMainTranxDesc")
                                nErrCount = nErrCount + 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Value) = "" Then
                                .Rows(i).Cells("SOCIESub").ErrorText = resourcesError.GetString("InvalidSOCIESubTranx")
                                nErrCount = nErrCount + 1
                            End If

                        End If
                    Next
                End If
            End With

            If nErrCount <> 0 Then
                ErrorProvider.SetError(dgvSOCIETranx, resourcesError.GetString("SolveErr"))
                tabSOCIEInput.SelectTab("tabpSOCIETranx")
                gf_Validate = False
                Exit Function
            End If

            nErrCount = 0
            With dgvPYAdj
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells("SOCIESub").ErrorText = ""
                        ' Prior-year adjustment rows are keyed on the SOCIEMain Tag, and only the
                        ' sub description is required.
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Value) = "" Then
                                .Rows(i).Cells("SOCIESub").ErrorText = resourcesError.GetString("InvalidSOCIESubTranx")
                                nErrCount = nErrCount + 1
                            End If

                        End If
                    Next
                End If
            End With

            If nErrCount <> 0 Then
                ErrorProvider.SetError(dgvPYAdj, resourcesError.GetString("SolveErr"))
                tabSOCIEInput.SelectTab("tabpPYAdj")
                gf_Validate = False
                Exit Function
            End If

            Dim sMsgbox As String

            nErrCount = 0
            With dgvTransferTop
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' All five checked cells are cleared up front, because a single row can
                        ' set errors on any of them.
                        .Rows(i).Cells("SOCIEMain").ErrorText = ""
                        .Rows(i).Cells("SOCIESub").ErrorText = ""
                        .Rows(i).Cells("DrCOA").ErrorText = ""
                        .Rows(i).Cells("CrCOA").ErrorText = ""
                        .Rows(i).Cells("Amount").ErrorText = ""

                        ' Each used transfer row needs a sub description, both accounts, account
                        ' sub category rules met, and an amount that is not negative.
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells("SOCIESub").Value) = "" Then
                                .Rows(i).Cells("SOCIESub").ErrorText = resourcesError.GetString("InvalidSOCIESubTranx")
                                nErrCount = nErrCount + 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("DrCOA").Value) = "" Then
                                .Rows(i).Cells("DrCOA").ErrorText = resourcesError.GetString("NoAccDesc")
                                nErrCount = nErrCount + 1
                            End If

                            If IsDBStrNull(.Rows(i).Cells("CrCOA").Value) = "" Then
                                .Rows(i).Cells("CrCOA").ErrorText = resourcesError.GetString("NoAccDesc")
                                nErrCount = nErrCount + 1
                            End If

                            ' The presence test uses the cells' displayed Value, but the sub
                            ' category checks use the account codes kept in each cell's Tag.
                            If IsDBStrNull(.Rows(i).Cells("DrCOA").Value) <> "" And IsDBStrNull(.Rows(i).Cells("CrCOA").Value) <> "" Then
                                Dim sDrFin_COA_Code As String = .Rows(i).Cells("DrCOA").Tag
                                Dim sCrFin_COA_Code As String = .Rows(i).Cells("CrCOA").Tag

                                ' Fails when the debit and credit accounts map to the same sub
                                ' category. This includes the case where neither account is found,
                                ' since both codes then stay empty.
                                If Not gf_ValidatedCOALevelSOCIESubCat(sDrFin_COA_Code, sCrFin_COA_Code) Then
                                    sMsgbox = resourcesError.GetString("DrCodeCrCodeSOCIESubCatSame")
                                    .Rows(i).Cells("DrCOA").ErrorText = sMsgbox
                                    .Rows(i).Cells("CrCOA").ErrorText = sMsgbox
                                    nErrCount = nErrCount + 1
                                End If

                                ' Fails when neither account belongs to the sub category chosen in
                                ' the header. For example, with header S1, debit S2 and credit S3
                                ' the row fails, but with debit S1 it passes. If this check and
                                ' the one above both fail, the cells show this message, yet the
                                ' row counts two errors.
                                If Not gf_ValidatedCOALevelDrCrWithinSOCIESubCat(sDrFin_COA_Code, sCrFin_COA_Code, cboSubCat.Text("Fin_SOCIE_SubCategoryCode")) Then
                                    sMsgbox = resourcesError.GetString("DrCrCodeSubCatEqualSOCIESubCat")
                                    .Rows(i).Cells("DrCOA").ErrorText = sMsgbox
                                    .Rows(i).Cells("CrCOA").ErrorText = sMsgbox
                                    nErrCount = nErrCount + 1
                                End If
                            End If

                            ' Only negative amounts are flagged, so a zero amount is not caught by
                            ' this check.
                            If IsDBNumberNull(.Rows(i).Cells("Amount").Value) < 0 Then
                                .Rows(i).Cells("Amount").ErrorText = resourcesError.GetString("PositiveAmtOnly")
                                nErrCount = nErrCount + 1
                            End If

                        End If
                    Next
                End If
            End With

            If nErrCount <> 0 Then
                ErrorProvider.SetError(dgvTransferTop, resourcesError.GetString("SolveErr"))
                tabSOCIEInput.SelectTab("tabpTransfer")
                gf_Validate = False
                Exit Function
            End If

            ' The year-lock checks run only after every grid is clean.
            If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

            ' False is passed as the delete flag because this path validates a save, not a delete.
            ' An empty code, as for a new entry, passes at once.
            If Not gf_ValidateRecord(ErrorProvider, sFinSOCIECode, False, cboPeriod) Then
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' The handler is called before False is returned, so a crash is reported and the save
            ' is blocked.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Do an inital validation before retrieving children class
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef cboGroup As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef cboMainCat As FMerge_LookUp, _
                                 ByRef cboSubCat As FMerge_LookUp) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' Each header check exits on its first failure, so only one header control is marked
            ' at a time.
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidCFPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Either a group or an entity is enough. The error goes on cboGroup only when both are
            ' empty.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            If cboMainCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCat, resourcesError.GetString("InvalidMainCatDesc"))
                gf_Validate = False
                Exit Function
            End If

            If cboSubCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCat, resourcesError.GetString("InvalidCFSubCat"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Check against two identical records in the database
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef cboGroup As FMerge_LookUp, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef cboMainCat As FMerge_LookUp, _
                                 ByRef cboSubCat As FMerge_LookUp, ByRef sFinSOCIECode As String) As Boolean
        Try
            gf_Validate = True

            Dim sSQL As String
            Dim dtsTempEntry As DataSet
            ' The "0" defaults line up with ISNULL(...,0) in the query. For example, with no
            ' entity chosen, sSQLEntity stays "0" and matches saved rows whose EntityCode is NULL
            ' or 0.
            Dim sSQLSubGroup As String = "0"
            Dim sSQLEntity As String = "0"

            Dim dtTempAllRecords As DataTable

            If cboGroup.Text.Trim <> "" Then
                ' The sub group filter takes the group lookup's Fin_Entity_Main_Code. The entity
                ' filter below reads the same column from the entity lookup.
                sSQLSubGroup = cboGroup.Text("Fin_Entity_Main_Code")
            End If
            If cboEntity.Text.Trim <> "" Then
                sSQLEntity = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            ' This checking depends on the design of the data transaction table and drop down values in the filtration
            sSQL = "SELECT * FROM Trx_SOCIE_Main WITH (NOLOCK) " & _
                            "WHERE GroupCode = '" & GroupId & "' " & _
                            "AND ISNULL(SubGroupCode,0) = '" & Replace(sSQLSubGroup, "'", "''") & "' " & _
                            "AND       ISNULL(EntityCode,0) = '" & Replace(sSQLEntity, "'", "''") & "' " & _
                            "AND       Fin_SOCIE_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SOCIE_SubCategoryCode"), "'", "''") & "' " & _
                            "AND       Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            ' When editing, the entry's own saved row is excluded so it is not reported as a
            ' duplicate of itself.
            If sFinSOCIECode <> "" Then sSQL = sSQL & " AND Fin_SOCIE_Code <> '" & Replace(sFinSOCIECode, "'", "''") & "'"

            dtsTempEntry = gf_ExecuteDataset(sSQL)
            With dtsTempEntry
                ' A row found with the same key counts as a duplicate, and all five header lookups
                ' are marked because together they form the key.
                If .Tables.Count > 0 Then
                    dtTempAllRecords = .Tables(0)
                    If dtTempAllRecords.Rows.Count > 0 Then
                        ErrorProvider.SetError(cboGroup, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboMainCat, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        ErrorProvider.SetError(cboSubCat, resourcesError.GetString("InvalidSubCatDuplicateRecords"))
                        gf_Validate = False
                        Exit Function
                    End If
                    dtTempAllRecords = Nothing
                End If
            End With
            dtsTempEntry = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' validate against the sub category code assigned to the account
    ''' </summary>
    Public Function gf_ValidatedCOALevelSOCIESubCat(ByRef sDrFin_COA_Code As String, _
                                                    ByRef sCrFin_COA_Code As String) As Boolean
        Try
            gf_ValidatedCOALevelSOCIESubCat = True
            Dim sDrSubCat As String = ""
            Dim sCrSubCat As String = ""
            Dim sSQL As String = ""

            Dim dtsTemp As New DataSet
            ' The base query links sub categories to their account codes within the current group.
            ' Each account code is appended to it in turn.
            Dim sSQLTemp As String = "SELECT A.Fin_SOCIE_SubCategoryCode FROM M_SOCIE_SubCategory_Main A WITH (NOLOCK) " & _
                                        "INNER JOIN M_SOCIE_SubCategory_Detail B WITH (NOLOCK) ON " & _
                                        "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                                        "WHERE GroupCode = '" & GroupId & "'"

            sSQL = sSQLTemp & _
                        " AND Fin_COA_Code = '" & Replace(sDrFin_COA_Code, "'", "''") & "'"
            dtsTemp = gf_ExecuteDataset(sSQL)
            With dtsTemp
                If .Tables.Count > 0 Then
                    Dim dtTempAllRecords As DataTable = .Tables(0)
                    If dtTempAllRecords.Rows.Count > 0 Then
                        ' Only the first returned row is used. If an account is linked to more
                        ' than one sub category, which one is picked depends on row order.
                        sDrSubCat = dtTempAllRecords.Rows(0).Item("Fin_SOCIE_SubCategoryCode")
                    End If
                    dtTempAllRecords = Nothing
                End If
            End With
            dtsTemp = Nothing
            sSQL = sSQLTemp & _
                    " AND Fin_COA_Code = '" & Replace(sCrFin_COA_Code, "'", "''") & "'"
            dtsTemp = gf_ExecuteDataset(sSQL)
            With dtsTemp
                If .Tables.Count > 0 Then
                    Dim dtTempAllRecords As DataTable = .Tables(0)
                    If dtTempAllRecords.Rows.Count > 0 Then
                        sCrSubCat = dtTempAllRecords.Rows(0).Item("Fin_SOCIE_SubCategoryCode")
                    End If
                    dtTempAllRecords = Nothing
                End If
            End With
            dtsTemp = Nothing

            ' Two empty codes compare equal, so accounts with no sub category assignment fail this
            ' check.
            If sDrSubCat = sCrSubCat Then
                gf_ValidatedCOALevelSOCIESubCat = False
            End If

        Catch ex As Exception
            ' Exceptions here are not sent to the error handler, so a failed query shows up only
            ' as a validation error on the row.
            gf_ValidatedCOALevelSOCIESubCat = False
        End Try
    End Function
    ''' <summary>
    ''' Function that validate all the COA Account that is setup within the system has been assigned to either one
    ''' of the sub category code during the setup and do not allow both CR and Dr account to be keyed into the same
    ''' sub category code
    ''' </summary>
    Public Function gf_ValidatedCOALevelDrCrWithinSOCIESubCat(ByRef sDrFin_COA_Code As String, _
                                                               ByRef sCrFin_COA_Code As String, _
                                                               ByRef sSubCatCode As String) As Boolean
        Try
            gf_ValidatedCOALevelDrCrWithinSOCIESubCat = True
            Dim sDrSubCat As String = ""
            Dim sCrSubCat As String = ""
            Dim dtsTemp As New DataSet

            sDrSubCat = pf_RetrieveSOCIESubCategoryCode(sDrFin_COA_Code)
            sCrSubCat = pf_RetrieveSOCIESubCategoryCode(sCrFin_COA_Code)
            ' Passing needs only one side to match. The check fails only when both the debit and
            ' the credit sub categories differ from sSubCatCode.
            If sDrSubCat <> sSubCatCode And sCrSubCat <> sSubCatCode Then
                gf_ValidatedCOALevelDrCrWithinSOCIESubCat = False
            End If

        Catch ex As Exception
            ' As in the check above, an exception yields False without being reported.
            gf_ValidatedCOALevelDrCrWithinSOCIESubCat = False
        End Try
    End Function

    ''' <summary>
    ''' Delete and modify, Validate Year Lock
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, _
                                      ByRef bIsDelete As Boolean, ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_ValidateRecord = True

            If sFinCode = "" Then Exit Function

            ' If no saved row is found, the "0" default is what gets passed to the year-lock
            ' check.
            Dim sPeriod As String = "0"

            Dim dtsTemp As New DataSet
            Dim sSQLTemp As String = "SELECT Fin_Period_Code FROM Trx_SOCIE_Main A WITH (NOLOCK) " & _
                                     "WHERE A.GroupCode = '" & GroupId & "' AND Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dtsTemp = gf_ExecuteDataset(sSQLTemp)
            With dtsTemp
                If .Tables.Count > 0 Then
                    Dim dtTempSOCIEMain As DataTable = .Tables(0)
                    If dtTempSOCIEMain.Rows.Count > 0 Then
                        ' The period checked is the one stored with the saved entry, not the one
                        ' now selected in cboPeriod. The resulting message is still shown on
                        ' cboPeriod.
                        sPeriod = dtTempSOCIEMain.Rows(0)("Fin_Period_Code")
                    End If
                    dtTempSOCIEMain = Nothing
                End If
            End With
            dtsTemp = Nothing

            Dim sMsg As String = ""
            ' sMsg is passed as a variable so the year-lock routine can supply the message that is
            ' shown when it returns False.
            If gf_ValidateYearLockRecord(sPeriod, bIsDelete, False, sMsg) = False Then
                ErrorProvider.SetError(cboPeriod, sMsg)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function
#End Region
End Class
