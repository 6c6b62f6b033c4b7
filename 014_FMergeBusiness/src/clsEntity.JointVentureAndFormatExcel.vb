' Loads and saves per-company batch settings for a joint venture grid form and an Excel format
' form. gf_RetrieveRecordJV runs a stored procedure keyed by company code and batch name. It then
' re-initialises the grid, fills the rows whose entity codes match, sets the location, prefix and
' threshold boxes, and hides rows that are not ticked. Its percentages come from
' gf_CostOfInvestment_Percentage, which calls gf_ShareHolderPercentage once per row.
' gf_IntializeFromatExcelForm lays out the two Excel grids and the lookup query, and
' gf_SaveRecordFromatExcel replaces or removes the saved format inside one transaction, writing
' audit entries as it goes.
Imports System.Windows.Forms

Partial Public Class clsEntity
    Inherits clsData

    ''' <summary>
    ''' Only validation mode (bIsValidatedData True) assigns a result: True when the procedure
    ''' returns any row for the batch. Every other path leaves the default False and works through
    ''' the ByRef controls. bBatchValidate is set to True when saved rows are found.
    ''' </summary>
    Public Function gf_RetrieveRecordJV(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
            ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
            ByRef txtExportLocation As DrateTix.FMerge_TextBox, _
            ByRef txtPrefix As DrateTix.FMerge_TextBox, _
            ByRef cboDescription As DrateTix.FMerge_LookUp, _
            ByRef txtMinThres As DrateTix.FMerge_NumberBox, _
            ByRef txtMaxThres As DrateTix.FMerge_NumberBox, _
            Optional ByRef bisFormLoad As Boolean = True, _
            Optional ByRef chkAll As CheckBox = Nothing, _
            Optional ByRef bBatchValidate As Boolean = False, _
            Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Try
            Dim dtData As New DataTable

            ' Both parameters scope the lookup: the group code comes from gCompanyCode and the
            ' batch name is the lookup's current text.
            Dim parted As New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            Dim parteddata As New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim sProcRetrieve As String = "Finproc_Trx_JointVentureFormatTB_DefaultSelect"

            parted.Value = gCompanyCode
            parteddata.Value = cboDescription.Text

            Dim dsTB As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                   sProcRetrieve, _
                                                                   New SqlClient.SqlParameter() {parted, parteddata})

            ' Validation mode exits before any control is touched, so callers can test whether a
            ' batch exists without changing the form.
            If bIsValidatedData Then
                If dsTB.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecordJV = True
                Else
                    gf_RetrieveRecordJV = False
                End If
                Exit Function
            End If

            ' When saved rows exist, the grid is re-initialised in mode 1 and percentages are
            ' recomputed before matching, so matched rows later overwrite those computed values.
            ' With no rows, the method only continues on form load, so the Select column is still
            ' built for an empty batch.
            If dsTB.Tables(0).Rows.Count > 0 Then
                dtData = dsTB.Tables(0)
                gf_IntializeJVForm(dgvDetail, _
                                   txtImportLocation, _
                                   cboDescription, 1)

                gf_CostOfInvestment_Percentage(dgvDetail)
                If chkAll IsNot Nothing Then chkAll.Checked = False
                bBatchValidate = True
            Else
                ' Outside form load, an unknown batch leaves the grid exactly as it was.
                If Not bisFormLoad Then Exit Function
            End If

            With dgvDetail
                ' The old Select column is dropped first so repeated calls don't stack duplicates.
                ' The exception thrown when the column is absent is ignored.
                Try
                    .Columns.Remove("Select")
                Catch ex As Exception

                End Try
                Dim chk As New DataGridViewCheckBoxColumn
                chk.HeaderText = "Select"
                chk.Name = "Select"
                chk.ThreeState = False
                chk.ReadOnly = False
                .Columns.Add(chk)
                .Columns("Select").Width = 60
                ' Programmatic sort mode stops a header click from sorting this column
                ' automatically.
                .Columns("Select").SortMode = DataGridViewColumnSortMode.Programmatic
            End With
            ' dtData is only filled when the procedure returned rows, and the second condition
            ' keeps the loop from running otherwise.
            If dgvDetail.Rows.Count > 0 And dsTB.Tables(0).Rows.Count > 0 Then
                For i As Integer = 0 To dgvDetail.Rows.Count - 1
                    ' The filter expression is built from the row's entity code. For example, code
                    ' 105 gives "EntityCode=105", which compares numerically against the
                    ' EntityCode column of the saved rows.
                    Dim D() As DataRow = dtData.Select("EntityCode=" & dgvDetail.Rows(i).Cells("Fin_Entity_Main_Code").Value & "")
                    ' A grid with exactly 10 columns ends the method on the first row, so no row
                    ' is filled and the visibility pass below is skipped.
                    If dgvDetail.Columns.Count = 10 Then Exit Function
                    If D.Length > 0 Then
                        ' The saved percentage replaces the value gf_CostOfInvestment_Percentage
                        ' wrote, but only for matched rows.
                        dgvDetail.Rows(i).Cells("Percentage").Value = D(0).Item("Percentage").ToString
                        dgvDetail.Rows(i).Cells("FileName").Value = D(0).Item("FileName").ToString
                        ' Directories, thresholds and prefix always come from the first result
                        ' row, not the matched one, so each matched row rewrites the same values.
                        txtImportLocation.Text = dtData.Rows(0).Item("DefaultDirectory").ToString
                        txtExportLocation.Text = dtData.Rows(0).Item("ExportDefaultDirectory").ToString
                        ' The rounding cell shows the description in Value and keeps the code in
                        ' Tag. Both are blanked when the description is empty.
                        If IsDBStrNull(D(0).Item("Description").ToString) <> "" Then
                            dgvDetail.Rows(i).Cells("RoundDiffCode").Value = IsDBStrNull(D(0).Item("Description").ToString)
                            dgvDetail.Rows(i).Cells("RoundDiffCode").Tag = IsDBStrNull(D(0).Item("RoundingDiffCode").ToString)
                        Else
                            dgvDetail.Rows(i).Cells("RoundDiffCode").Value = ""
                            dgvDetail.Rows(i).Cells("RoundDiffCode").Tag = ""
                        End If
                        ' Only the minimum is tested. A stored minimum that reads as 0 shows the
                        ' defaults -10.00 and 10.00. For example, a minimum of 0 with a maximum of
                        ' 5 still displays 10.00.
                        If IsDBNumberNull(dsTB.Tables(0).Rows(0).Item("MinThres")) = 0 Then
                            txtMinThres.Text = "-10.00"
                            txtMaxThres.Text = "10.00"
                        Else
                            ' True is passed as the digit count and converts to -1, which asks
                            ' FormatNumber for the default number of decimal places.
                            txtMinThres.Text = FormatNumber(IsDBNumberNull(dsTB.Tables(0).Rows(0).Item("MinThres")), True)
                            txtMaxThres.Text = FormatNumber(IsDBNumberNull(dsTB.Tables(0).Rows(0).Item("MaxThres")), True)
                        End If
                        txtPrefix.Text = dtData.Rows(0).Item("Prefix").ToString
                        ' Only matched rows are ticked, and this tick is what the visibility pass
                        ' below uses to keep a row shown.
                        dgvDetail.Rows(i).Cells("Select").Value = True
                    Else
                        ' Unmatched rows get a cleared rounding cell and are not ticked, so they
                        ' are hidden when a saved batch exists.
                        dgvDetail.Rows(i).Cells("RoundDiffCode").Value = ""
                        dgvDetail.Rows(i).Cells("RoundDiffCode").Tag = ""
                    End If
                Next
            End If

            ' Rows are hidden only when a saved batch was found. On form load with no saved rows,
            ' every row stays visible.
            If dsTB.Tables(0).Rows.Count > 0 Then
                For index As Integer = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(index).Cells("Select").Value = False Then
                        dgvDetail.Rows(index).Visible = False
                    Else
                        dgvDetail.Rows(index).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            ' Errors are reported through the shared handler, and the function then returns its
            ' default False.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when at least one saved row exists for GroupId and the batch name, and 0 when none
    ''' exists or the query fails. An empty result table falls through to the default 0.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecordJV(ByRef sBatchName As String) As Integer
        Try
            Dim dsJV As New DataSet
            Dim iCountResult As Integer

            ' Single quotes are doubled so the name fits inside the SQL literal. For example, A'B
            ' becomes A''B.
            Dim sString As String = sBatchName.Replace("'", "''")

            ' The filter uses GroupId, not the gCompanyCode used by the other methods here. NOLOCK
            ' reads without waiting on writers.
            Dim strcommand As String = "SELECT COUNT(*) as NoOfBatch FROM Trx_JointVentureFormatTB_Default WITH (NOLOCK) WHERE GroupCode = '" & _
                                        GroupId & "' AND FileDescName = '" & sString & "' "
            dsJV = gf_ExecuteDataset(strcommand)

            If dsJV.Tables.Count > 0 Then
                With dsJV.Tables(0)
                    If .Rows.Count > 0 Then
                        iCountResult = CInt(.Rows(0)("NoOfBatch"))
                        If iCountResult > 0 Then
                            Return 1
                        Else
                            Return 0
                        End If
                    End If
                End With

            End If

        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Recomputes every row's Percentage from the entity's share holding, formatted to 7 decimals,
    ''' with one query per row. No return value is assigned, so it yields False.
    ''' </summary>
    Public Function gf_CostOfInvestment_Percentage(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim iEntity As Integer
        With dgvDetail
            If .RowCount > 0 Then
                For index As Integer = 0 To .RowCount - 1
                    iEntity = CInt(.Rows(index).Cells("Fin_Entity_Main_Code").Value)
                    .Rows(index).Cells("Percentage").Value = Strings.FormatNumber(gf_ShareHolderPercentage(iEntity), 7)
                Next
            End If
        End With
    End Function

    ''' <summary>
    ''' The share is purchased shares summed over distinct issued totals, times 100. For example,
    ''' purchases of 300 and 200 against a total of 1000 give 500/1000*100 = 50. If two different
    ''' totals appear, such as 1000 and 2000, they are added into one divisor of 3000.
    ''' </summary>
    Public Function gf_ShareHolderPercentage(ByRef iEntity As Integer) As Double

        Dim ds As DataSet
        Dim sQuery As String

        Try
            sQuery = "SELECT ((SUM(NoOfSharePurchased)/SUM(DISTINCT TotalShareIssued)) * 100) AS Share FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_Entity_Main_Code=" & iEntity & ""
            ds = gf_ExecuteDataset(sQuery)

            ' The aggregate without GROUP BY yields one row even when nothing matches. In that
            ' case the NULL share becomes an empty string, CDbl throws, and the catch returns 0.
            If ds.Tables(0).Rows.Count > 0 Then
                Return CDbl(ds.Tables(0).Rows(0).Item(0).ToString)
            End If
        Catch ex As Exception
            ' A SQL division by zero also ends here and gives 0.
            Return 0.0
        End Try

    End Function

#Region "Format Excel "

    ''' <summary>
    ''' Builds dgExcel with eight columns: file name, a hidden export location, an entity lookup, a
    ''' rounding-difference lookup, progress, status, a Select check and a hidden Read button. It
    ''' then builds dgResult with four text columns and points the description lookup at the
    ''' company's saved formats.
    ''' </summary>
    Public Function gf_IntializeFromatExcelForm(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, ByRef cboDescription As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim chk As New DataGridViewCheckBoxColumn
            Dim btn As New DataGridViewButtonColumn
            With chk
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
                ' This width is overwritten later by the header-based width (6 characters * 10 =
                ' 60).
                .Width = 5
            End With

            With btn
                .HeaderText = "Read"
                .Name = "Read"
                .Text = "Read"
                .UseColumnTextForButtonValue = True
                .ReadOnly = False
                .Visible = False
            End With

            With dgExcel
                .Rows.Clear()
                .Columns.Clear()
                'to be inserted to database
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "File Name"
                ' Column 0 gets a Tag but no Name, so code refers to it by index. The lookup
                ' columns carry their key field names in Tag.
                .Columns(0).Tag = "FileFullName"
                ' Widths scale with header length. For example, "File Name" has 9 characters * 30
                ' = 270, and "Entity" has 6 * 55 = 330.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 30
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Export Location"
                .Columns(1).Name = "ExportLocation"
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 28
                .Columns(1).Visible = False

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Entity"
                .Columns(2).Name = "Entity"
                .Columns(2).Tag = "Fin_Entity_Main_Code"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 55

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Rounding Diff Code"
                .Columns(3).Name = "RoundDiffCode"
                .Columns(3).Tag = "Code"
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 16

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(4).HeaderText = "Progress"
                .Columns(4).Name = "Progress"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "Status"
                .Columns(5).Name = "Status"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 20
                .Columns(5).ReadOnly = True

                .Columns.Add(chk)
                .Columns.Add(btn)
                ' Indexes 6 and 7 are the Select and Read columns added just above.
                .Columns(6).Width = Len(.Columns(6).HeaderText) * 10
                .Columns(7).Width = Len(.Columns(7).HeaderText) * 18

            End With
            ' The grid as a whole is editable, while file name, progress and status are locked.
            ' Columns 4 and 5 were already read-only.
            dgExcel.ReadOnly = False
            dgExcel.Columns(0).ReadOnly = True
            dgExcel.Columns(4).ReadOnly = True
            dgExcel.Columns(5).ReadOnly = True
            'result
            With dgResult
                .Rows.Clear()
                .Columns.Clear()
                'to be inserted to database
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = ""
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 25
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = ""
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Tag = ""
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 25
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Tag = ""
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
            End With

            With cboDescription
                .ConnectionString = strConnection
                .SetQuerry = "SELECT FileName FROM Trx_FormatExcel_Default WITH (NOLOCK)"
                ' The company code is embedded in quotes in the where clause, which the lookup
                ' combines with SetQuerry. ReturnValue selects FileName as the value returned.
                .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' "
                .ReturnValue = "FileName"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves or removes an Excel format definition for the company and file name. Inside one
    ''' transaction, the existing row is deleted and, unless bDelete is set, a new row is inserted.
    ''' Returns True after commit, or False after rollback when an audit insert fails or any step
    ''' throws.
    ''' </summary>
    Public Function gf_SaveRecordFromatExcel(ByRef dgExcel As DrateTix.FMerge_DataGridViewEntry, ByRef cboDescription As DrateTix.FMerge_LookUp, _
    ByRef txtImportLocation As DrateTix.FMerge_TextBox, _
    ByRef txtExportLocation As DrateTix.FMerge_TextBox, _
    ByRef txtStartRow As DrateTix.FMerge_NumberBox, _
    ByRef txtAccCode As DrateTix.FMerge_TextBox, _
    ByRef txtDesc As DrateTix.FMerge_TextBox, _
    ByRef txtDr As DrateTix.FMerge_TextBox, _
    ByRef txtCr As DrateTix.FMerge_TextBox, _
    ByRef ChkCOA As CheckBox, _
    ByRef txtPrefix As DrateTix.FMerge_TextBox, _
    ByRef txtMinThres As DrateTix.FMerge_NumberBox, _
    ByRef txtMaxThres As DrateTix.FMerge_NumberBox, _
    ByRef chkDIsableRoundDiff As CheckBox, _
    ByRef bDelete As Boolean, _
    ByRef sFormName As String) As Boolean

        Try
            Dim paramgroupCode As New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramfilename As New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 250)
            Dim paramImpDirectory As New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 350)
            Dim paramexportDirectory As New SqlClient.SqlParameter("@ToDirectory", SqlDbType.NVarChar, 350)
            Dim paramStartRow As New SqlClient.SqlParameter("@StartRow", SqlDbType.Int)
            Dim paramAccCode As New SqlClient.SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            Dim paramDescription As New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 50)
            Dim paramDr As New SqlClient.SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            Dim paramCr As New SqlClient.SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            Dim paramCOA As New SqlClient.SqlParameter("@IsCOA", SqlDbType.Bit)
            Dim paramPrefix As New SqlClient.SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            Dim paramMinThres As New SqlClient.SqlParameter("@MinThres", SqlDbType.Decimal)
            Dim paramMaxThres As New SqlClient.SqlParameter("@MaxThres", SqlDbType.Decimal)
            Dim paramDisableRoundDiff As New SqlClient.SqlParameter("@blnDisableRoundDiff", SqlDbType.Bit)

            Dim sProcDelete As String = "Finproc_Trx_FormatExcel_DefaultDelete"
            Dim sProcInsert As String = ""

            ' The transaction is opened before any audit or delete call, so every early return
            ' below must roll it back.
            gf_BeginTrans()

            'delete update
            paramgroupCode.Value = gCompanyCode
            paramfilename.Value = cboDescription.Text
            paramImpDirectory.Value = txtImportLocation.Text

            ' The delete audit is written only when the existence check returns 1. Any other
            ' result skips the audit, but the delete procedure still runs.
            Select Case gf_RetrieveDeleteRecordFormatTB(cboDescription.Text)
                Case 1
                    Select Case gf_AuditTrialInsert(sFormName, "RalviRel", "", "", "", _
                                                    cboDescription.Text, "", "", "", "", _
                                                    "", "", "", "", "Delete", True, "")
                        Case False
                            gf_RollbackTrans()
                            Return False
                        Case Else

                    End Select
            End Select
            ' The delete always runs, keyed on group, file name and import directory, so a save
            ' acts as a replace. If no row matches, the insert simply adds one.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcDelete, New SqlClient.SqlParameter() {paramgroupCode, paramfilename, paramImpDirectory})

            ' With bDelete set, the method stops after the delete, making the call a pure removal
            ' with its audit entry.
            If Not bDelete Then
                Select Case gf_AuditTrialInsert(sFormName, "RalviRel", "", "", "", _
                                                cboDescription.Text, "", "", "", "", _
                                                "", "", "", "", "Insert", True, "")
                    Case False
                        gf_RollbackTrans()
                        Return False
                    Case Else
                End Select

                sProcInsert = "Finproc_Trx_FormatExcel_DefaultInsert"

                paramexportDirectory.Value = txtExportLocation.Text
                ' StartRow is an Int parameter given text. A non-numeric value fails when the
                ' command runs, and the catch rolls the whole save back.
                paramStartRow.Value = txtStartRow.Text
                paramAccCode.Value = txtAccCode.Text
                paramDescription.Value = txtDesc.Text
                paramDr.Value = txtDr.Text
                paramCr.Value = txtCr.Text
                paramCOA.Value = ChkCOA.Checked
                paramPrefix.Value = txtPrefix.Text
                ' Threshold text is converted with IsDBNumberNull before being sent as decimals.
                paramMinThres.Value = IsDBNumberNull(txtMinThres.Text)
                paramMaxThres.Value = IsDBNumberNull(txtMaxThres.Text)
                paramDisableRoundDiff.Value = chkDIsableRoundDiff.Checked

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcInsert, New SqlClient.SqlParameter() {paramgroupCode, _
                                                                                                                        paramfilename, _
                                                                                                                        paramImpDirectory, _
                                                                                                                        paramexportDirectory, _
                                                                                                                        paramStartRow, _
                                                                                                                        paramAccCode, _
                                                                                                                        paramDescription, _
                                                                                                                        paramDr, _
                                                                                                                        paramCr, _
                                                                                                                        paramCOA, _
                                                                                                                        paramPrefix, _
                                                                                                                        paramMinThres, _
                                                                                                                        paramMaxThres, _
                                                                                                                        paramDisableRoundDiff})
            End If

            ' Commit is reached only after the delete and the optional insert have both completed.
            gf_CommitTrans()
            gf_SaveRecordFromatExcel = True
        Catch ex As Exception
            ' Rollback comes before error reporting, so the delete is undone whenever the insert
            ' or an audit call throws.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecordFromatExcel = False
        End Try
    End Function


#End Region

End Class
