' Backs a chart-of-accounts mapping screen's industry grid. Loading binds an entity's industries
' to the grid, adds a Select tick column and a hidden Inactive column, then ticks the industries
' already saved for the mapping code. Validation needs at least one ticked row when the entity's
' CustomerAssets value is nonzero. Saving runs in one transaction: it deletes the mapping code's
' detail rows, writes an audit record, then inserts one row per ticked industry through a stored
' procedure. The grid-loading overload must run before validation or saving, because both read the
' Select column it creates.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsTrxCOAMapDetailsIndustries
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    Public Overloads Function gf_Validate(ByRef sCode As String, _
                                ByRef sDesc As String, _
                                ByRef sEntityCode As String, _
                                ByRef dgvIndustry As DrateTix.FMerge_DataGridView, _
                                ByRef ErrorProvider As ErrorProvider) As Boolean
        Try
            ' Starts as True and each failed check clears it. The checks don't stop early, so an
            ' empty code or description still lets the industry check below run and set its grid
            ' error.
            gf_Validate = True

            Dim iTotalDefaultCount As Integer
            Dim counter As Integer

            ' Empty code or description only fails the result; no ErrorProvider message is set for
            ' them.
            If sCode = "" Then gf_Validate = False
            If sDesc = "" Then gf_Validate = False


            Dim mstrCmd As String
            Dim dtsTemp As DataSet

            ' The entity's CustomerAssets value decides whether at least one industry must be
            ' ticked. Single quotes are doubled so the code stays inside the SQL literal.
            mstrCmd = "SELECT CustomerAssets FROM M_Entity_Main WITH (NOLOCK) " _
            & "Where Fin_Entity_Main_Code='" & Replace(sEntityCode, "'", "''") & "'"

            dtsTemp = clsConnection.gf_ExecuteDataset(mstrCmd)

            ' If no entity row is found, the industry rule is skipped and only the code and
            ' description checks count.
            If dtsTemp.Tables(0).Rows.Count > 0 Then

                If Not (dtsTemp.Tables(0).Rows(0).Item("CustomerAssets") = 0) Then
                    ' Counts ticked rows. For example, three rows with one ticked gives 1 and
                    ' passes; none ticked sets the error on the grid and fails.
                    For counter = 0 To dgvIndustry.RowCount - 1
                        If dgvIndustry.Rows(counter).Cells("Select").Value = True Then
                            iTotalDefaultCount = iTotalDefaultCount + 1
                        End If
                    Next

                    If iTotalDefaultCount <= 0 Then
                        ErrorProvider.SetError(dgvIndustry, clsError.resourcesError.GetString("InvalidSegmentDefault"))
                        gf_Validate = False
                    End If
                End If
            End If

            Return gf_Validate
        Catch ex As Exception
            ' Any exception makes validation fail. The handler gets False here, while the
            ' retrieval and save methods pass True.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

    Public Overloads Function gf_RetrieveRecord(ByRef sCOAMapCode As String, ByRef sRetType As String) As DataSet
        Try
            Dim strSql As String

            ' With "Import", the argument is taken as a Fin_COA_Code and the account is read
            ' directly. Any other value treats it as a mapping code and reaches the account
            ' through Trx_COAMap.
            If sRetType = "Import" Then
                strSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                        "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                        "WHERE M_COA_LevelFour.Fin_COA_Code = '" & Replace(sCOAMapCode, "'", "''") & "' "
            Else
                strSql = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                       "From Trx_COAMap WITH (NOLOCK) " & _
                       "INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_COAMap.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
                       "WHERE Trx_COAMap.COAMap_Code = '" & Replace(sCOAMapCode, "'", "''") & "' "
            End If

            Return clsConnection.gf_ExecuteDataset(strSql)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Callers get Nothing, not an empty DataSet, when the query throws.
            Return Nothing
        End Try
    End Function

    Public Overloads Function gf_RetrieveRecord(ByRef sCOAMapCode As String, ByRef dgvIndustry As DrateTix.FMerge_DataGridView, ByRef sFinCOACode As String, ByRef subEntityCode As String) As Boolean
        Try
            Dim dtsTemp As DataSet
            Dim dtgCheckBoxColumn As DataGridViewCheckBoxColumn
            Dim dtgCheckBoxColumn_Inactive As DataGridViewCheckBoxColumn

            ' Clearing first drops the Select and Inactive columns from an earlier load, so
            ' repeated calls don't add them twice.
            dgvIndustry.Columns.Clear()

            Dim mstrCmd As String
            mstrCmd = "SELECT M_Entity_Details_Industries.Fin_IndustriesCode, M_Industries.Description FROM M_Entity_Details_Industries WITH (NOLOCK) Inner Join " & _
            "M_Industries WITH (NOLOCK) On M_Entity_Details_Industries.Fin_IndustriesCode = M_Industries.Fin_IndustriesCode " & _
            "Where Fin_Entity_Main_Code='" & Replace(subEntityCode, "'", "''") & "'"

            dtsTemp = clsConnection.gf_ExecuteDataset(mstrCmd)

            'display data
            dgvIndustry.DataSource = dtsTemp.Tables(0)
            dgvIndustry.Refresh()

            With dgvIndustry
                'add column checkbox
                dtgCheckBoxColumn = New DataGridViewCheckBoxColumn()
                dtgCheckBoxColumn_Inactive = New DataGridViewCheckBoxColumn()

                dtgCheckBoxColumn.HeaderText = "Select"
                dtgCheckBoxColumn.Name = "Select"
                dtgCheckBoxColumn.ThreeState = False
                dtgCheckBoxColumn.ReadOnly = False

                dtgCheckBoxColumn_Inactive.HeaderText = "Inactive"
                dtgCheckBoxColumn_Inactive.Name = "Inactive"
                dtgCheckBoxColumn_Inactive.ThreeState = False
                dtgCheckBoxColumn_Inactive.ReadOnly = False
                ' Inactive is hidden but the save loop still reads it and stores its value for
                ' each ticked row.
                dtgCheckBoxColumn_Inactive.Visible = False

                .Columns.Add(dtgCheckBoxColumn)
                .Columns.Add(dtgCheckBoxColumn_Inactive)
                'add column checkbox
            End With

            dgvIndustry.ReadOnly = False
            ' These column names come from the query's field names, so they must match the SELECT
            ' above.
            dgvIndustry.Columns("Fin_IndustriesCode").Visible = False
            dgvIndustry.Columns("Description").ReadOnly = True
            dgvIndustry.Columns("Description").HeaderText = "Industry"

            'retrieve Default if any
            pf_RetrieveDefaultBusinessSegment(sCOAMapCode, subEntityCode, dgvIndustry)
            ' True is set only after the defaults are ticked; an exception leaves the function's
            ' default of False.
            gf_RetrieveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Ticks grid rows whose industry code is already saved for this map, scoped to gCompanyCode
    ''' and the entity. It must run after the Select and Inactive columns exist.
    ''' </summary>
    Private Sub pf_RetrieveDefaultBusinessSegment(ByRef sCOAMapCode As String, ByRef FinEntityCode As String, ByRef dgDetailEntry As DrateTix.FMerge_DataGridView)
        Dim dstDefault As DataSet
        Dim strCmd As String
        Dim counter As Integer
        Dim counter1 As Integer

        Try

            ' The saved rows are matched by mapping code only, so they still show when another
            ' account is chosen.

            strCmd = "SELECT Trx_COAMap_Details_Industries.* " & _
                        "FROM Trx_COAMap WITH (NOLOCK) " & _
                        "INNER JOIN Trx_COAMap_Details_Industries WITH (NOLOCK) ON " & _
                        "     Trx_COAMap.COAMap_Code = Trx_COAMap_Details_Industries.COAMap_Code " & _
                        "WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND EntityCode ='" & Replace(FinEntityCode, "'", "''") & "' AND " & _
                        "      Trx_COAMap.COAMap_Code = '" & Replace(sCOAMapCode, "'", "''") & "'"


            dstDefault = clsConnection.gf_ExecuteDataset(strCmd)

            'loop defaut data
            If dstDefault.Tables(0).Rows.Count > 0 Then
                'Loop for all the data in the grid
                For counter = 0 To dgDetailEntry.RowCount - 1

                    'Loop through the databased data
                    For counter1 = 0 To dstDefault.Tables(0).Rows.Count - 1

                        'compare columns
                        If dstDefault.Tables(0).Rows(counter1).Item("Fin_IndustriesCode") = dgDetailEntry.Rows(counter).Cells("Fin_IndustriesCode").Value Then
                            ' Each grid row is compared with every saved row, so the work is grid
                            ' rows times saved rows. A match ticks Select and always sets Inactive
                            ' to False, so a stored Inactive value is not shown in the grid.
                            dgDetailEntry.Rows(counter).Cells("Select").Value = True
                            dgDetailEntry.Rows(counter).Cells("Inactive").Value = False

                            dgDetailEntry.Refresh()
                        End If
                    Next
                Next
            End If
            'loop default data
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    Public Overloads Function gf_SaveRecord(ByRef sCOAMapCode As String, ByRef dgvIndustry As DrateTix.FMerge_DataGridView, ByRef sEntity As String, ByRef sCOAAccSource As String, ByRef sFormName As String) As Boolean
        Try
            Dim dtIndustry As SqlParameter
            Dim dtInactive As SqlParameter
            Dim dtEntityCode As SqlParameter

            Dim strSQL As String
            Dim strSPName As String
            Dim strOldCode As String = ""
            Dim strModifiedInfo As String = ""
            Dim strActionType As String = ""

            Dim dsTemp As New DataSet
            Dim dtTable As DataTable

            ' The previous AccSource is read from the first saved detail row, before the delete
            ' and outside the transaction. It is used only for the audit text.
            strSQL = "SELECT AccSource FROM Trx_COAMap_Details_Industries A WITH (NOLOCK) " & _
                     "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                     "     A.COAMap_Code = B.COAMap_Code " & _
                     "WHERE A.COAMap_Code = '" & Replace(sCOAMapCode, "'", "''") & "'"

            dsTemp = clsConnection.gf_ExecuteDataset(strSQL)

            With dsTemp
                If .Tables.Count > 0 Then
                    dtTable = .Tables(0)

                    If dtTable.Rows.Count > 0 Then
                        ' With no saved rows, strOldCode stays empty, which makes the action an
                        ' Insert below.
                        strOldCode = dtTable.Rows(0).Item("AccSource")
                    End If
                End If
            End With

            'start transaction
            clsConnection.gf_BeginTrans()

            dtEntityCode = New SqlParameter("@COAMap_Code", SqlDbType.Int)
            dtIndustry = New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            dtInactive = New SqlParameter("@Inactive", SqlDbType.Int)

            'perform delete
            strSQL = "DELETE FROM Trx_COAMap_Details_Industries WHERE COAMap_Code='" & Replace(sCOAMapCode, "'", "''") & "'"
            ' Every detail row for the mapping code is removed and only ticked rows are written
            ' back, so unticking a row deletes it.
            clsConnection.gf_ExecuteDataset(strSQL)

            strSPName = "Finproc_Trx_COAMap_Details_IndustriesInsert"

            ' The same three parameter objects serve every insert; only the industry and inactive
            ' values change per row.
            dtEntityCode.Value = sCOAMapCode

            ' For example, old "A" and new "B" gives Update with the text Code has been change
            ' from "A" to "B". Old "A" and new "A" gives Update with empty text. No old value
            ' gives Insert.
            If strOldCode <> "" Then
                If strOldCode <> sCOAAccSource Then
                    strModifiedInfo = "Code has been change " & _
                                      "from """ & strOldCode & """" & _
                                      " to """ & sCOAAccSource & """"
                End If
                strActionType = "Update"
            Else
                strActionType = "Insert"
            End If

            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCOAAccSource, _
                                               "", "", "", _
                                               sEntity, "", _
                                               "", "", "", _
                                               strModifiedInfo, strActionType, True) = False Then
                ' A failed audit insert rolls back the transaction, which includes the delete, and
                ' the method returns False.
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            Dim counter As Integer
            'loop through the data grid and save the changes
            For counter = 0 To dgvIndustry.Rows.Count - 1
                If dgvIndustry.Rows(counter).Cells("Select").Value = True Then
                    dtIndustry.Value = dgvIndustry.Rows(counter).Cells("Fin_IndustriesCode").Value
                    ' CBool turns an untouched Inactive cell, whose value is Nothing, into False.
                    dtInactive.Value = CBool(dgvIndustry.Rows(counter).Cells("Inactive").Value)

                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName,
                                                                  New SqlParameter() {dtEntityCode, dtIndustry, dtInactive})
                End If
            Next
            'loop through the data grid and save the changes

            'commit transaction
            clsConnection.gf_CommitTrans()
            ' The result becomes True only after commit; an exception rolls back and leaves it
            ' False.
            gf_SaveRecord = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_ValidateUserSecurities() As Boolean
        Try
            gf_ValidateUserSecurities = True
            ' The initial True is replaced by the permission check for the COAMapping form and the
            ' user's group; an exception returns False.
            gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("COAMapping", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

End Class
