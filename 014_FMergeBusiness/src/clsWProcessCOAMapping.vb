Imports System.Data.SqlClient
Imports DrateTix

''' <summary>
''' The chart of account mapping screen's part of clsWProcessCOA: the full-text index it searches
''' the group's accounts with (held by one user at a time: an index already there means another
''' user is mapping, and clsFullText frees it), the lookups of the mapping grid made by
''' gf_InitializeMapResult (3 code, 4 description, 5 level one, 6 Fin_COA_Code) and the re-import
''' of the trial balance after the mapping changed.
''' </summary>
Partial Public Class clsWProcessCOA

    ''' <summary>
    ''' Creates the full-text catalog and index over the level four account descriptions. False when
    ''' they are already there (another user holds them) or cannot be made.
    ''' </summary>
    Public Function gf_CreateFullTextIndex() As Boolean
        Dim dsKey As DataSet
        Try
            If New clsFullText().gf_IntializeForm() Then Return False

            dsKey = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT name FROM sys.indexes WHERE object_id = OBJECT_ID(@TableName) AND is_primary_key = 1", _
                New SqlParameter("@TableName", "M_COA_LevelFour"))
            If dsKey.Tables(0).Rows.Count = 0 Then Return False

            clsConnection.gf_ExecuteStoredProcedure(CommandType.Text, "CREATE FULLTEXT CATALOG Fincat_COAMapping")
            clsConnection.gf_ExecuteStoredProcedure(CommandType.Text, "CREATE FULLTEXT INDEX ON M_COA_LevelFour(Description) KEY INDEX [" & _
                                                    CStr(dsKey.Tables(0).Rows(0)("name")).Replace("]", "]]") & "] ON Fincat_COAMapping WITH CHANGE_TRACKING AUTO")
            Return True
        Catch ex As Exception
            gf_DropFullTextIndex()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Drops the full-text indexes and catalogs, as clsFullText does when they are freed by force.
    ''' </summary>
    Public Function gf_DropFullTextIndex() As Boolean
        Try
            Call New clsFullText().gf_SaveRecord()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets the lookup of the code (3) or description (4) column: the group's level four accounts
    ''' under the imported account's level one (when it has one), those whose description is
    ''' nearest the imported description first.
    ''' </summary>
    Public Sub gf_MapResultDatagridLookupColumn(ByRef dgvMapResult As FMerge_DataGridViewEntry, ByRef iColumn As Integer, _
                                                ByRef sEntityCode As String, ByRef sLevelOneCode As String, ByRef sAccountDesc As String)
        Dim strQuerry As String
        Dim strWhereClause As String
        Dim strOrderBy As String
        Try
            If iColumn <> 3 And iColumn <> 4 Then Exit Sub

            strQuerry = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code AS [Account], M_COA_LevelFour.Description " & _
                        "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code "
            strOrderBy = " ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            If sAccountDesc.Trim <> "" Then
                strQuerry = strQuerry & "     LEFT JOIN FREETEXTTABLE(M_COA_LevelFour, Description, '" & sAccountDesc.Replace("'", "''") & "') K ON " & _
                                        "     K.[KEY] = M_COA_LevelFour.Fin_COA_Code "
                strOrderBy = " ORDER BY ISNULL(K.RANK,0) DESC, CAST(COA_Code AS NUMERIC(22,0))"
            End If
            strWhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "'"
            If IsDBNumberNull(sLevelOneCode) <> 0 Then
                strWhereClause = strWhereClause & " AND M_COA_LevelTwo.Fin_COA_LevelOne_Code = '" & sLevelOneCode.Replace("'", "''") & "'"
            End If

            dgvMapResult.AddLookupData(CStr(dgvMapResult.Columns(iColumn).Tag), clsConnection.strConnection, strQuerry, strWhereClause & strOrderBy, _
                                       If(iColumn = 3, "Account", "Description"), "", "ObreRix", "M_COA_LevelFour", True)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' After a code or description is picked, fills the other of the two and keeps the account
    ''' (Fin_COA_Code) in column 6; a cleared cell unmaps the row (0).
    ''' </summary>
    Public Sub gf_GetCode_AccountMapping(ByRef dgvMapResult As FMerge_DataGridViewEntry, ByRef iColumn As Integer)
        Dim dsCOA As DataSet
        Dim iRow As Integer
        Try
            If iColumn <> 3 And iColumn <> 4 Then Exit Sub
            iRow = dgvMapResult.SelectedCells(0).RowIndex

            With dgvMapResult.Rows(iRow)
                If IsDBStrNull(.Cells(iColumn).Value) = "" Or IsDBStrNull(.Cells(iColumn).Tag) = "" Then
                    .Cells(3).Value = "" : .Cells(3).Tag = ""
                    .Cells(4).Value = "" : .Cells(4).Tag = ""
                    .Cells(6).Value = "0"
                    Exit Sub
                End If

                dsCOA = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                    "SELECT Fin_COA_Code, COA_Code, Description FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = @GroupCode AND Fin_COA_Code = @Fin_COA_Code", _
                    New SqlParameter("@GroupCode", IsDBNumberNull(gCompanyCode)), New SqlParameter("@Fin_COA_Code", IsDBNumberNull(.Cells(iColumn).Tag)))
                If dsCOA.Tables(0).Rows.Count > 0 Then
                    .Cells(3).Value = dsCOA.Tables(0).Rows(0)("COA_Code")
                    .Cells(3).Tag = dsCOA.Tables(0).Rows(0)("Fin_COA_Code")
                    .Cells(4).Value = dsCOA.Tables(0).Rows(0)("Description")
                    .Cells(4).Tag = dsCOA.Tables(0).Rows(0)("Fin_COA_Code")
                    .Cells(6).Value = dsCOA.Tables(0).Rows(0)("Fin_COA_Code")
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the entity's imported trial balance with the saved mapping, through
    ''' Movement_TB_ReImport as the other re-imports do, when it has one. The profit and loss rate
    ''' goes to Forex_Rate and the other rate to Forex_ClosingRate.
    ''' </summary>
    Public Function gf_ReImportTB(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                  ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox) As Boolean
        Try
            If gf_TBExits(cboGroup, cboEntity, "VALIDATION") Then
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Movement_TB_ReImport", _
                    New SqlParameter("@sGroupCode", IsDBNumberNull(gCompanyCode)), _
                    New SqlParameter("@sSubGroupCode", IsDBNumberNull(cboGroup.Text("Fin_Entity_Main_Code"))), _
                    New SqlParameter("@sEntityCode", IsDBNumberNull(cboEntity.Text("Fin_Entity_Main_Code"))), _
                    New SqlParameter("@sFinPeriodCode", gf_retrieveNextPeriod(gf_retrieveMaxPeriod(New clsWProcessOBTB().pf_getMinYear()))), _
                    New SqlParameter("@Forex_Rate", IsDBNumberNull(txtPLCurRate.Text)), _
                    New SqlParameter("@Forex_ClosingRate", IsDBNumberNull(txtCurRate.Text)), _
                    New SqlParameter("@ReverseType", "TB"))
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The import wizard's steps over the batch import's members: the COA sheet is read into the
    ''' work table and imported; a read that fails shows its message and clears the work tables as
    ''' the batch import does.
    ''' </summary>
    Public Function gf_ImportChartOfAccount(ByRef txtLocation As FMerge_TextBox, ByRef cboSubGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                            ByRef ProgressBar As ProgressBar, ByRef blnBatch As Boolean) As Boolean
        Dim lExcelDataset As DataSet = Nothing, sErrorMsg As String = ""
        If gf_NewBatchGetChartOfAccount(txtLocation, cboSubGroup, cboEntity, ProgressBar, lExcelDataset, sErrorMsg, blnBatch) Then
            Return gf_NewBatchImportChartOfAccount(cboSubGroup, cboEntity, lExcelDataset)
        End If
        If sErrorMsg <> "" Then gclsError.gf_ErrorHandler(sErrorMsg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
        gf_DropTable()
        gf_DeleteMTableSequence()
        Return False
    End Function

    ''' <summary>
    ''' Maps the imported accounts and their level four codes with the batch procedures and shows
    ''' the result; accounts left unmapped stay in the grid for the user (the batch import refuses
    ''' them instead). The match-level buttons and the progress bar are not read by the procedures.
    ''' </summary>
    Public Function gf_ChartOfAccountMapping(ByRef dgvCOAMapResult As FMerge_DataGridViewEntry, ByRef cboSubGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                             ByRef chkAll As CheckBox, ByRef rbtnHigh As RadioButton, ByRef rbtnMedium As RadioButton, ByRef rbtnLow As RadioButton, _
                                             ByRef ProgressBar As ProgressBar) As Boolean
        Return gf_NewBatchChartOfAccountMapping(cboSubGroup, cboEntity) AndAlso gf_NewBatchUpdateLevelFourMapResultDetail(cboSubGroup, cboEntity) _
            AndAlso gf_InitializeMapResult(dgvCOAMapResult, cboSubGroup, cboEntity, chkAll)
    End Function

    ''' <summary>
    ''' Saves the mapping grid as the mapping screen saves it, then re-imports the trial balance
    ''' with the two rates.
    ''' </summary>
    Public Function gf_UpdateMapResult(ByRef dgvCOAMapResult As FMerge_DataGridViewEntry, ByRef cboSubGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                       ByRef txtCurRate As FMerge_NumberBox, ByRef txtPLCurRate As FMerge_NumberBox, ByRef ProgressBar As ProgressBar, ByRef sType As String) As Boolean
        Return New clsTrxCOAMap().gf_SaveRecord(cboSubGroup, cboEntity, dgvCOAMapResult, "W_ProcessCOA") AndAlso gf_ReImportTB(cboSubGroup, cboEntity, txtCurRate, txtPLCurRate)
    End Function

End Class
