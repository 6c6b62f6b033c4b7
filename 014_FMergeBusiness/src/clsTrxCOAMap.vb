' Maps imported trial-balance account sources to level-four chart-of-accounts codes for the
' current company and a selected entity and sub-group. The initialize overload points the group
' and entity lookups at the entity tables. The retrieve overload fills the mapping grid in a fixed
' column layout that validation, save and row deletion then read by index: hidden key columns,
' plus lookup cells whose Tag holds the Fin_COA_Code. Save sends each grid row to a stored
' procedure. Row deletion first clears imported balances through gf_DeleteCheck, then removes the
' mapping and its detail rows inside one transaction.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsTrxCOAMap
    Inherits clsData
    Dim pclsWProcessCOA As clsWProcessCOA

    Public Sub New()
        pclsWProcessCOA = New clsWProcessCOA
    End Sub

    ''' <summary>
    ''' Turns any value into text and doubles each single quote so it can sit inside a quoted SQL
    ''' literal, e.g. O'Brien becomes O''Brien; every company and entity code in this class goes
    ''' through it before being concatenated into a query.
    ''' </summary>
    Private Function SqlLiteral(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function
    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Only sets query properties on the two lookups; no data is read here, so it must run before
    ''' the lookups are used to pick the group and entity that the other methods read through
    ''' Text("Fin_Entity_Main_Code").
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' The group lookup offers only entities of the current company flagged as groups,
                ' via the join to M_Entity_Details.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & SqlLiteral(gCompanyCode) & "' AND M_Entity_Main.IsGroup='True'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                ' The entity lookup lists every entity of the current company, group or not,
                ' sorted by description.
                .WhereClause = "Where Group_Code='" & SqlLiteral(gCompanyCode) & "'"
                .ReturnValue = "Description"
                .OrderBy = "ORDER BY Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the grid from scratch on every call, so any unsaved edits in it are discarded.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvCOAMapResult As FMerge_DataGridViewEntry, ByRef cboGroup As FMerge_LookUp, _
                           ByRef cboEntity As FMerge_LookUp) As Boolean
        Try
            ' Grid column order after this method: 0 COAMap_Code, 1 AccSource, 2 imported
            ' description, 3 COA code lookup, 4 level-four description lookup, 5 level-one code, 6
            ' Fin_COA_Code, then the three button columns at 7, 8 and 9.
            Dim sQuery As String, dtCoa As DataTable, dsResult As New DataSet, column As DataGridViewColumn
            Dim ColButton As DataGridViewButtonColumn, ColButtonSG As DataGridViewButtonColumn, ColButtonCoplo As DataGridViewButtonColumn
            Dim i As Integer, ColCheckBoxPreAcq As DataGridViewCheckBoxColumn
            dsResult = New DataSet()
            dgvCOAMapResult.Columns.Clear()

            ' The inner join to Trx_COAImport_TB keeps only mappings whose account source still
            ' exists in the import for the same entity, while the left join keeps mappings that
            ' have no level-four account yet.
            sQuery = "SELECT COAMap_Code, A.AccSource, C.Description AS AccSouceDesc, COA_Code, " & _
                        "B.Description AS COADesc,        A.Fin_COA_LevelOne_Code, A.Fin_COA_Code " & _
                    "FROM Trx_COAMap A LEFT JOIN M_COA_LevelFour B ON " & _
                        "A.Fin_COA_Code = B.Fin_COA_Code      INNER JOIN   Trx_COAImport_TB C " & _
                        "ON A.AccSource = C.AccSource And A.EntityCode = C.EntityCode " & _
                    "WHERE A.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND       ISNULL(A.EntityCode,0)=ISNULL('" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "',0) AND       " & _
                        "ISNULL(A.SubGroupCode,0)=ISNULL('" & SqlLiteral(cboGroup.Text("Fin_Entity_Main_Code")) & "',0) AND       C.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND       " & _
                        "ISNULL(C.EntityCode,0)= ISNULL('" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "',0) AND       " & _
                        "ISNULL(C.SubGroupCode,0)= ISNULL('" & SqlLiteral(cboGroup.Text("Fin_Entity_Main_Code")) & "',0) AND       " & _
                        "(A.AccSource NOT IN ('Fin999', '0001') OR A.Fin_COA_Code IS NULL) " & _
                    "ORDER BY A.AccSource"

            dsResult = gf_ExecuteDataset(sQuery)

            ' With no result table the grid stays empty, since its columns were already cleared
            ' above.
            If dsResult.Tables.Count > 0 Then
                dgvCOAMapResult.Columns.Clear()
                dgvCOAMapResult.DataSource = dsResult.Tables(0)
                dgvCOAMapResult.Refresh()

                ColButtonSG = New DataGridViewButtonColumn
                ColButton = New DataGridViewButtonColumn
                ColButtonCoplo = New DataGridViewButtonColumn

                ' The bound text columns 3 and 4 are swapped for lookup columns; the new columns
                ' are not bound to the data, which is why the loop below copies their values by
                ' hand.
                dgvCOAMapResult.Columns.RemoveAt(3)
                dgvCOAMapResult.Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                dgvCOAMapResult.Columns(3).Tag = "Fin_COA_Code"

                dgvCOAMapResult.Columns.RemoveAt(4)
                dgvCOAMapResult.Columns.Insert(4, New FMerge_DataGridViewEntry.LookupColumn)
                dgvCOAMapResult.Columns(4).Tag = "Fin_COA_Code"

                ColButtonSG.HeaderText = "Customer Location"
                ColButtonSG.Text = "Edit"
                ColButtonSG.UseColumnTextForButtonValue = True

                ColButton.HeaderText = "Assets Location"
                ColButton.Text = "Edit"
                ColButton.UseColumnTextForButtonValue = True

                ColButtonCoplo.HeaderText = "Business Segment"
                ColButtonCoplo.Text = "Edit"
                ColButtonCoplo.UseColumnTextForButtonValue = True

                ' Add order fixes the indexes used below: Business Segment becomes column 7,
                ' Customer Location 8 and Assets Location 9.
                dgvCOAMapResult.Columns.Add(ColButtonCoplo)
                dgvCOAMapResult.Columns.Add(ColButtonSG)
                dgvCOAMapResult.Columns.Add(ColButton)

                ' Grid row i is assumed to match table row i, which holds because the data was
                ' just bound and no sort is applied. Both lookup cells get Fin_COA_Code from
                ' column 6 as their Tag, and save and validation read it from column 4's Tag.
                For i = 0 To dsResult.Tables(0).Rows.Count - 1
                    dgvCOAMapResult.Rows(i).Cells(3).Value = dsResult.Tables(0).Rows(i)(3)
                    dgvCOAMapResult.Rows(i).Cells(3).Tag = dsResult.Tables(0).Rows(i)(6)
                    dgvCOAMapResult.Rows(i).Cells(4).Value = dsResult.Tables(0).Rows(i)(4)
                    dgvCOAMapResult.Rows(i).Cells(4).Tag = dsResult.Tables(0).Rows(i)(6)
                Next

                dgvCOAMapResult.Columns(1).HeaderText = "Code"
                dgvCOAMapResult.Columns(1).ReadOnly = True
                dgvCOAMapResult.Columns(2).HeaderText = "Imported Account Description"
                dgvCOAMapResult.Columns(2).ReadOnly = True
                dgvCOAMapResult.Columns(3).HeaderText = "Code"
                dgvCOAMapResult.Columns(4).HeaderText = "Level Four Account Description"

                dgvCOAMapResult.Columns(1).Width = 60
                dgvCOAMapResult.Columns(2).Width = 180
                dgvCOAMapResult.Columns(3).Width = 60
                dgvCOAMapResult.Columns(4).Width = 180
                dgvCOAMapResult.Columns(7).Width = 60
                dgvCOAMapResult.Columns(8).Width = 60
                dgvCOAMapResult.Columns(9).Width = 60


                ' Columns 0, 5 and 6 are hidden but still hold the mapping key and level-one code
                ' that save reads from cells 0 and 5.
                dgvCOAMapResult.Columns(0).Visible = False
                dgvCOAMapResult.Columns(5).Visible = False
                dgvCOAMapResult.Columns(6).Visible = False
                dgvCOAMapResult.AllowUserToAddRows = False
                dgvCOAMapResult.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End If

            ' Runs even when no table was returned and disables sorting on every column, the
            ' button columns included.
            For Each column In dgvCOAMapResult.Columns
                column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Function

    ''' <summary>
    ''' Writes an audit entry first; if that fails, nothing is written and False is returned.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef cboSubGroup As FMerge_LookUp, _
                                    ByVal cboEntity As FMerge_LookUp, _
                                    ByRef dgvCOAMapResult As FMerge_DataGridViewEntry, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim spPCOAMapCode As New SqlParameter("@COAMap_Code", SqlDbType.Int)
            Dim spPCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim spPAccountTypeCode As New SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            Dim spPCOALevel1Code As New SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            Dim spPUpdateType As New SqlParameter("@UpdateType", SqlDbType.NVarChar)
            Dim strSQL As String, i As Integer
            strSQL = "Finproc_Trx_COAMapUpdate"
            ' The account type parameter is always sent as 0; only the mapping key, COA code and
            ' level-one code change per row.
            spPAccountTypeCode.Value = 0

            ' The same five parameter objects are reused for every row, with only their values
            ' replaced before each call.
            gf_SaveRecord = True

            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Process", False) = False Then
                gf_SaveRecord = False
                Exit Function
            End If

            ' A blank value, as judged by IsDBStrNull, in cell 0, in cell 4's Tag or in cell 5 is
            ' sent as 0. For example, a row with no COA chosen sends @Fin_COA_Code = 0.
            For i = 0 To dgvCOAMapResult.RowCount - 1
                Try
                    spPCOAMapCode.Value = IIf(IsDBStrNull(dgvCOAMapResult.Rows(i).Cells(0).Value) = "", 0, IsDBStrNull(dgvCOAMapResult.Rows(i).Cells(0).Value))
                    spPCOACode.Value = IIf(IsDBStrNull(dgvCOAMapResult.Rows(i).Cells(4).Tag) = "", 0, IsDBStrNull(dgvCOAMapResult.Rows(i).Cells(4).Tag))
                    spPCOALevel1Code.Value = IIf(IsDBStrNull(dgvCOAMapResult.Rows(i).Cells(5).Value) = "", 0, IsDBStrNull(dgvCOAMapResult.Rows(i).Cells(5).Value))
                    spPUpdateType.Value = "Transaction"
                    gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQL, spPCOAMapCode, spPCOACode, spPAccountTypeCode, spPCOALevel1Code, spPUpdateType)
                Catch ex As Exception
                    gf_SaveRecord = False
                    Exit Function
                End Try
            Next
            gf_SaveRecord = True
        Catch ex As Exception
            gf_SaveRecord = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the rate and the mapping rules. Returns False on any failed check, and also on an
    ''' exception, since the catch sets the result to False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtCurRate As FMerge_NumberBox, ByRef dgvCOAMapResult As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim i As Integer
            Dim PlesValue As Integer, iCur As Integer, iCurPre As Integer

            ErrorProvider.Clear()

            gf_Validate = True
            ' A rate of zero or less marks the rate box and sets the result to False, but the
            ' mapping checks below still run and may show their own messages.
            If IsDBNumberNull(txtCurRate.Text) <= 0 Then
                ErrorProvider.SetError(txtCurRate, resourcesError.GetString("InvalidForex"))
                gf_Validate = False
            End If

            PlesValue = 0
            iCur = 0
            iCurPre = 0
            ' Counts rows whose COA code, taken from column 4's Tag, equals gRetainedEarning, and
            ' flags any row mapped to gCurrentPL or CurrentPLPreAcq. A blank Tag compares as 0.
            With dgvCOAMapResult
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If IIf(IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, IsDBStrNull(.Rows(i).Cells(4).Tag)) = gRetainedEarning Then
                            PlesValue = PlesValue + 1
                        End If
                        If IIf(IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, IsDBStrNull(.Rows(i).Cells(4).Tag)) = gCurrentPL Then
                            iCur = 1
                        End If
                        If IIf(IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, IsDBStrNull(.Rows(i).Cells(4).Tag)) = CurrentPLPreAcq Then
                            iCurPre = 1
                        End If

                    Next
                End If
            End With

            ' Only a count of zero fails. For example, two rows mapped to the retained-earnings
            ' code give PlesValue = 2, which passes.
            If PlesValue <> 1 Then
                If PlesValue = 0 Then
                    gclsError.gf_ErrorHandler("System cannot find any account code mapped to " & vbCrLf & _
                                            "Accumulated profit/loss. At Least one item must be " & vbCrLf & "mapped to Accumulated profit/loss", _
                                            MessageBoxButtons.OK, MessageBoxIcon.None, True)
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' Any mapping to current profit/loss, before or after acquisition, fails the check.
            ' This is reached only when at least one retained-earnings mapping exists.
            If iCur = 1 Or iCurPre = 1 Then
                gclsError.gf_ErrorHandler("It not allow set Current Profit/Loss or Current Profit/Loss(Pre-Acqusition)", MessageBoxButtons.OK, MessageBoxIcon.None, True)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' CurRow is a COAMap_Code, not a grid index, and is concatenated unquoted-safe because it is
    ''' an Integer. Returns True after commit even when gf_DeleteCheck kept the mapping, and False
    ''' after an exception.
    ''' </summary>
    Public Function gf_DeleteRow(ByVal CurRow As Integer, ByVal FinCOACode As String, ByVal AccSource As String, _
                                    ByVal cboEntity As FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            Dim strSQL As String, sAccSource As String = ""
            Dim ds As New DataSet

            ' Everything below, including the import-row deletion done inside gf_DeleteCheck, sits
            ' in one transaction that is either committed or rolled back here.
            gf_BeginTrans()

            ' gf_DeleteCheck returns False only when it actually removed imported rows for this
            ' account source. Only then is the mapping removed; otherwise nothing else is deleted
            ' and the transaction still commits.
            If gf_DeleteCheck(FinCOACode, AccSource, cboEntity, "Row") = False Then

                ' The account source is read before deletion so the audit entry can record it; if
                ' no mapping row exists, the entry carries an empty string.
                strSQL = "SELECT AccSource FROM Trx_COAMap WITH (NOLOCK) WHERE COAMap_Code = '" & CurRow & "'"
                ds = gf_ExecuteDataset(strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                sAccSource = .Rows(0)!AccSource
                            End If
                        End With
                    End If
                End With

                ' A failed audit insert rolls back the whole transaction, including the import
                ' rows already deleted by gf_DeleteCheck.
                If gf_AuditTrialInsert(sFormName, "", "", "", sAccSource, "", "", "", cboEntity.Text.Trim, "", "", "", "", "", "Delete", True) = False Then
                    gf_RollbackTrans()
                    gf_DeleteRow = False
                    Exit Function
                End If

                ' The three detail tables keyed by the same COAMap_Code are cleared before the
                ' mapping row itself.
                strSQL = "DELETE FROM Trx_COAMap_Details_Country_Assets WHERE COAMap_Code='" & CurRow & "' "
                gf_ExecuteDataset(strSQL)
                strSQL = "DELETE FROM Trx_COAMap_Details_Country_Location WHERE COAMap_Code='" & CurRow & "' "
                gf_ExecuteDataset(strSQL)
                strSQL = "DELETE FROM Trx_COAMap_Details_Industries WHERE COAMap_Code='" & CurRow & "' "
                gf_ExecuteDataset(strSQL)
                strSQL = "DELETE FROM Trx_COAMap WHERE COAMap_Code='" & CurRow & "' "
                gf_ExecuteDataset(strSQL)
            End If
            gf_CommitTrans()
            gf_DeleteRow = True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Returns False only in "Row" mode when its DELETE removed at least one Trx_COAImport_TB row;
    ''' any other DeleteType returns True. It catches no exceptions, so failures reach the caller's
    ''' handler. The optional ds argument is overwritten with the summary query result.
    ''' </summary>
    Public Function gf_DeleteCheck(ByVal FinCOACode As String, ByVal AccSource As String, ByVal cboEntity As FMerge_LookUp, ByVal DeleteType As String, Optional ByRef ds As DataSet = Nothing) As Boolean
        Dim strSQL As String, dsResult As DataSet
        gf_DeleteCheck = True

        strSQL = "SELECT * FROM Trx_COA_Summary WHERE GroupCode='" & SqlLiteral(gCompanyCode) & "' AND EntityCode='" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' "

        ' Whether the entity has any Trx_COA_Summary rows decides between the balance-checked
        ' deletes and the unconditional deletes below; the code assumes the query returns at least
        ' one table.
        ds = gf_ExecuteDataset(strSQL)

        With ds.Tables(0)
            If .Rows.Count > 0 Then
                If DeleteType = "Row" Then
                    ' Deletes the import rows for this account source only when its mapping to
                    ' FinCOACode has Debit, Credit, ImportDebit and ImportCredit all summing to
                    ' zero. For example, a source whose Debit sums to 500 is filtered out by
                    ' HAVING, so the subquery yields no row, nothing matches and RowAffected is 0.
                    strSQL = "DELETE FROM Trx_COAImport_TB " & _
                    "WHERE Trx_COAImport_TB.AccSource=(Select Trx_COAMap.AccSource " & _
                    "FROM Trx_COA_Summary WITH (NOLOCk) " & _
                    " INNER JOIN Trx_COAMap WITH (NOLOCK) ON Trx_COA_Summary.Fin_COA_Code = Trx_COAMap.Fin_COA_Code " & _
                    " Where Trx_COA_Summary.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND  Trx_COAMap.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND" & _
                    " Trx_COA_Summary.EntityCode='" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND" & _
                    " Trx_COAMap.EntityCode='" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' " & _
                    " AND Trx_COAMap.AccSource='" & Replace(AccSource, "'", "''") & "' AND Trx_COA_Summary.Fin_COA_Code='" & Replace(FinCOACode, "'", "''") & _
                    "' AND Trx_COAMap.Fin_COA_Code = '" & Replace(FinCOACode, "'", "''") & "' GROUP BY Trx_COAMap.AccSource,Trx_COAMap.Fin_COA_Code HAVING " & _
                    "(ISNULL(SUM(Trx_COA_Summary.Debit),0)=0 AND ISNULL(SUM(Trx_COA_Summary.Credit),0)=0 AND ISNULL(SUM(Trx_COA_Summary.ImportDebit),0)=0 AND ISNULL(SUM(Trx_COA_Summary.ImportCredit),0)=0))" & _
                    " AND Trx_COAImport_TB.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND Trx_COAImport_TB.EntityCode='" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "'" & _
                    "SELECT @@ROWCOUNT AS RowAffected "
                    ' @@ROWCOUNT is selected in the same batch right after the DELETE, so it
                    ' reports that statement's affected-row count.
                    dsResult = gf_ExecuteDataset(strSQL)
                    With dsResult.Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0)!RowAffected > 0 Then
                                gf_DeleteCheck = False
                                Exit Function
                            End If
                        End If
                    End With
                Else
                    ' In bulk mode, deletes import rows for every account source of the entity
                    ' whose summed balances are all zero; sources with any non-zero total keep
                    ' their import rows. The affected count is not checked.
                    strSQL = "DELETE Trx_COAImport_TB FROM (SELECT Trx_COAMap.AccSource " & _
                    " FROM Trx_COA_Summary WITH (NOLOCk) INNER JOIN Trx_COAMap WITH (NOLOCK) ON Trx_COA_Summary.Fin_COA_Code = Trx_COAMap.Fin_COA_Code " & _
                    " Where Trx_COA_Summary.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND  Trx_COAMap.GroupCode='" & SqlLiteral(gCompanyCode) & "' AND" & _
                    " Trx_COA_Summary.EntityCode='" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND" & _
                    " Trx_COAMap.EntityCode = '" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "'" & _
                    " GROUP BY Trx_COAMap.AccSource HAVING (ISNULL(SUM(Trx_COA_Summary.Debit),0)=0 AND ISNULL(SUM(Trx_COA_Summary.Credit),0)=0 AND " & _
                    "ISNULL(SUM(Trx_COA_Summary.ImportDebit),0)=0 AND ISNULL(SUM(Trx_COA_Summary.ImportCredit),0)=0)) AS A " & _
                    "WHERE Trx_COAImport_TB.AccSource = A.AccSource AND Trx_COAImport_TB.GroupCode='" & SqlLiteral(gCompanyCode) & _
                     "' AND Trx_COAImport_TB.EntityCode = '" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' "
                    gf_ExecuteDataset(strSQL)
                End If
            Else
                If DeleteType = "Row" Then
                    ' With no summary rows there are no balances to protect, so the import rows
                    ' for this account source are deleted outright, and any deletion reports
                    ' False.
                    strSQL = "DELETE FROM Trx_COAImport_TB WHERE  GroupCode='" & SqlLiteral(gCompanyCode) & "' AND EntityCode = '" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND AccSource='" & Replace(AccSource, "'", "''") & _
                            "' SELECT @@ROWCOUNT AS RowAffected "
                    dsResult = gf_ExecuteDataset(strSQL)
                    With dsResult.Tables(0)
                        If .Rows.Count > 0 Then
                            If .Rows(0)!RowAffected > 0 Then
                                gf_DeleteCheck = False
                                Exit Function
                            End If
                        End If
                    End With
                Else
                    ' Bulk mode without summary rows clears every import row of the entity.
                    strSQL = "DELETE  FROM Trx_COAImport_TB WHERE  GroupCode='" & SqlLiteral(gCompanyCode) & "' AND EntityCode = '" & SqlLiteral(cboEntity.Text("Fin_Entity_Main_Code")) & "' "
                    gf_ExecuteDataset(strSQL)
                End If
            End If
        End With
        ' Reached on every path except a "Row" delete that removed rows, which exits earlier with
        ' False.
        Return True
    End Function
End Class
