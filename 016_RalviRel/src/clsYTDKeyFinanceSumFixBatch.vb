' Lists key-finance summary lines whose stored system amount differs from a recomputed amount, and
' rewrites a chosen line's summary record. The one-argument gf_IntializeForm must run first: it
' builds the grid's sixteen columns, and the other two methods find cells only by those column
' names. The two-argument overload fills the grid from a stored procedure filtered by the shared
' GroupId. gf_SaveRecord reads the hidden key cells of one grid row, looks up the matching summary
' record and updates it. The inherited overrides have empty bodies, so they return False, or
' Nothing for the DataSet.
Imports FMergeBusiness
Imports DrateTix

Public Class clsYTDKeyFinanceSumFixBatch
    Inherits FMergeBusiness.clsData

#Region " Member Variables "
#End Region

#Region " Inherited Functions "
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

#End Region

#Region " User Defined Function "

#Region " Function for initializing form "
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            'Add a reference button (Fix) in the Entry Table
            Dim btnFix As DataGridViewButtonColumn = New DataGridViewButtonColumn()
            ' UseColumnTextForButtonValue shows the caption "Fix" on every row, and the empty
            ' DataPropertyName keeps the column unbound.
            With btnFix
                .HeaderText = "Fix"
                .Text = "Fix"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            'Add Columns for DataGrid
            With dgDetailEntry
                ' Columns and rows are both cleared, so calling this again rebuilds the layout
                ' rather than appending duplicate columns.
                .Columns.Clear()
                .Rows.Clear()

                ' Hidden columns carry the database keys next to their visible captions; the load
                ' and save methods address them by Name, so renaming one breaks both.
                .Columns.Insert(0, New DataGridViewTextBoxColumn())
                .Columns(0).HeaderText = "Fin_BI_ReportingCode"
                .Columns(0).Name = "Fin_BI_ReportingCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn())
                .Columns(1).HeaderText = "Reporting Group"
                .Columns(1).Name = "BIReportingGroup"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn())
                .Columns(2).HeaderText = "EntityCode"
                .Columns(2).Name = "EntityCode"
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn())
                .Columns(3).HeaderText = "Entity"
                .Columns(3).Name = "Entity"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn())
                .Columns(4).HeaderText = "Fin_Year_Code"
                .Columns(4).Name = "Fin_Year_Code"
                .Columns(4).Visible = False

                .Columns.Insert(5, New DataGridViewTextBoxColumn())
                .Columns(5).HeaderText = "Fiscal Year"
                .Columns(5).Name = "FiscalYear"
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn())
                .Columns(6).HeaderText = "Fin_Period_Code"
                .Columns(6).Name = "Fin_Period_Code"
                .Columns(6).Visible = False

                .Columns.Insert(7, New DataGridViewTextBoxColumn())
                .Columns(7).HeaderText = "StartDate"
                .Columns(7).Name = "StartDate"
                .Columns(7).Visible = False

                .Columns.Insert(8, New DataGridViewTextBoxColumn())
                .Columns(8).HeaderText = "COA L4 Code"
                .Columns(8).Name = "COA_Code"
                ' The column Tag only labels the field; the load method puts the actual
                ' Fin_COA_Code into each cell's Tag.
                .Columns(8).Tag = "Fin_COA_Code"
                .Columns(8).ReadOnly = True

                .Columns.Insert(9, New DataGridViewTextBoxColumn())
                .Columns(9).HeaderText = "COA L4 Description"
                .Columns(9).Tag = "Fin_COA_Code"
                .Columns(9).Name = "Level4"
                .Columns(9).ReadOnly = True

                ' The three amount columns are read-only number boxes; the load method fills them
                ' with text that FormatNumber has already formatted.
                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(10).HeaderText = "System Amount"
                .Columns(10).Name = "SysAmt"
                .Columns(10).ReadOnly = True

                .Columns.Insert(11, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(11).HeaderText = "Recompute Amount"
                .Columns(11).Name = "RecomputeAmt"
                .Columns(11).ReadOnly = True

                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_NumberBox())
                .Columns(12).HeaderText = "Variance"
                .Columns(12).Name = "Variance"
                .Columns(12).ReadOnly = True

                ' The load method starts each row's Progress value at 0 and its Status at an empty
                ' string.
                .Columns.Insert(13, New FMerge_DataGridViewEntry.ProgressColumn())
                .Columns(13).HeaderText = "Progress"
                .Columns(13).Name = "Progress"
                .Columns(13).ReadOnly = True

                .Columns.Insert(14, New FMerge_DataGridViewEntry.FMerge_TextBox())
                .Columns(14).HeaderText = "Status"
                .Columns(14).Name = "Status"
                .Columns(14).ReadOnly = True

                .Columns.Insert(15, btnFix)
                .Columns(15).Name = "Fix"

                ' Widths are set only for visible columns; the hidden key columns keep their
                ' default size.
                .RowHeadersVisible = False

                'Set Grid Column Width
                .Columns("BIReportingGroup").Width = 120
                .Columns("Entity").Width = 120
                .Columns("FiscalYear").Width = 60
                .Columns("COA_Code").Width = 80
                .Columns("Level4").Width = 120
                .Columns("SysAmt").Width = 90
                .Columns("RecomputeAmt").Width = 90
                .Columns("Variance").Width = 80
                .Columns("Progress").Width = 70
                .Columns("Status").Width = 140
                .Columns("Fix").Width = 30
            End With

        Catch ex As Exception
            ' Errors go to the shared handler. Neither path sets a return value, so the function
            ' returns False.
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Reloads the rows and enables the Fix All button only when the stored procedure returns at
    ''' least one row.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef btnFixAll As Button) As Boolean

        Dim i As Integer
        Dim DSDetail As DataSet 'DataSet for Entity Detail
        Dim Value As Double
        Dim paramGroupCode As SqlClient.SqlParameter

        Try
            ' The button stays disabled if the call fails, returns no table or returns an empty
            ' table.
            btnFixAll.Enabled = False

            'Clear out the rows in the dataGrid
            dgDetailEntry.Rows.Clear()

            Dim sSPName As String = "Movement_CYTDKeyFinanceSumFixTool"

            DSDetail = New DataSet
            ' GroupId is sent as an Int parameter, so only that group's lines are listed.
            paramGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int) : paramGroupCode.Value = clsData.GroupId
            DSDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, paramGroupCode)

            With DSDetail
                ' When no table comes back, nothing is shown and the grid stays empty from the
                ' earlier Clear.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            btnFixAll.Enabled = True
                            ' The grid was cleared first, so the row added on pass i has index i
                            ' and lines up with data row i.
                            For i = 0 To .Rows.Count - 1
                                dgDetailEntry.Rows.Add()
                                dgDetailEntry.Rows.Item(i).Cells.Item("Fin_BI_ReportingCode").Value = .Rows(i).Item("Fin_BI_ReportingCode")
                                dgDetailEntry.Rows.Item(i).Cells.Item("BIReportingGroup").Value = .Rows(i).Item("BIReportingGroup")
                                dgDetailEntry.Rows.Item(i).Cells.Item("EntityCode").Value = .Rows(i).Item("EntityCode")
                                dgDetailEntry.Rows.Item(i).Cells.Item("Entity").Value = .Rows(i).Item("Entity")
                                dgDetailEntry.Rows.Item(i).Cells.Item("Fin_Year_Code").Value = .Rows(i).Item("Fin_Year_Code")
                                dgDetailEntry.Rows.Item(i).Cells.Item("FiscalYear").Value = .Rows(i).Item("FiscalYear")
                                dgDetailEntry.Rows.Item(i).Cells.Item("Fin_Period_Code").Value = .Rows(i).Item("Fin_Period_Code")
                                dgDetailEntry.Rows.Item(i).Cells.Item("StartDate").Value = .Rows(i).Item("StartDate")
                                dgDetailEntry.Rows.Item(i).Cells.Item("COA_Code").Value = .Rows(i).Item("COA_Code")
                                ' The cell shows COA_Code but keeps Fin_COA_Code in its Tag, and
                                ' gf_SaveRecord uses the Tag as the lookup key.
                                dgDetailEntry.Rows.Item(i).Cells.Item("COA_Code").Tag = .Rows(i).Item("Fin_COA_Code")
                                dgDetailEntry.Rows.Item(i).Cells.Item("Level4").Value = .Rows(i).Item("Level4")
                                dgDetailEntry.Rows.Item(i).Cells.Item("Level4").Tag = .Rows(i).Item("Fin_COA_Code")

                                Value = 0
                                ' Value is reset before each field, so a failure in the conversion
                                ' cannot carry the previous amount forward.
                                Value = IsDBNumberNull(.Rows(i).Item("YearlyForexAmt"))
                                ' FormatNumber's second argument is False, which converts to 0
                                ' decimal places. For example, 1234.56 shows as "1,235" under the
                                ' default grouping.
                                dgDetailEntry.Rows.Item(i).Cells.Item("SysAmt").Value = FormatNumber(Value, False)

                                Value = 0
                                Value = IsDBNumberNull(.Rows(i).Item("ComputeForexAmt"))
                                dgDetailEntry.Rows.Item(i).Cells.Item("RecomputeAmt").Value = FormatNumber(Value, False)

                                Value = 0
                                Value = IsDBNumberNull(.Rows(i).Item("TotalVarianceAmt"))
                                dgDetailEntry.Rows.Item(i).Cells.Item("Variance").Value = FormatNumber(Value, False)

                                ' Progress and Status start blank on every load, so marks from an
                                ' earlier run do not remain.
                                dgDetailEntry.Rows.Item(i).Cells.Item("Progress").Value = 0
                                dgDetailEntry.Rows.Item(i).Cells.Item("Status").Value = ""
                            Next
                        Else
                            ' An empty result shows an informational message from the error
                            ' resources, and Fix All stays disabled.
                            Call gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Asterisk, True)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Takes the index of one grid row and updates the single summary record found from that row's
    ''' hidden keys.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean
        Dim DSDetail As DataSet
        Dim EntityCode, ReportingCode, FiscalYearCode, COACode As String
        Dim Fin_BI_KeyFinance_Summary_Code As String
        Dim sql As String

        Try
            ' Every key starts as "0". A null reporting or entity code then matches the
            ' ISNULL(...,0) comparison in the lookup query, and an empty grid searches for
            ' all-zero keys.
            ReportingCode = "0" : EntityCode = "0" : FiscalYearCode = "0" : COACode = "0" : Fin_BI_KeyFinance_Summary_Code = "0"

            DSDetail = New DataSet

            'Retrieve key based on Reporting Comp
            With dgDetailEntry
                If .Rows.Count > 0 Then
                    ' Only the reporting and entity cells are checked for DBNull; the year value
                    ' and COA Tag are taken as they are.
                    If Not IsDBNull(.Rows(iRowIndex).Cells.Item("Fin_BI_ReportingCode").Value) Then ReportingCode = .Rows(iRowIndex).Cells.Item("Fin_BI_ReportingCode").Value
                    If Not IsDBNull(.Rows(iRowIndex).Cells.Item("EntityCode").Value) Then EntityCode = .Rows(iRowIndex).Cells.Item("EntityCode").Value
                    FiscalYearCode = .Rows(iRowIndex).Cells.Item("Fin_Year_Code").Value
                    ' The COA key is read from the cell Tag, the Fin_COA_Code stored at load time,
                    ' not from the displayed code.
                    COACode = .Rows(iRowIndex).Cells.Item("COA_Code").Tag
                End If
            End With

            ' ISNULL on the reporting and entity codes matches the "0" defaults above. For
            ' example, a row with a null EntityCode sends "0" and matches summary records whose
            ' EntityCode is NULL or 0. The join to M_Period drops records without a matching
            ' period.
            sql = "SELECT Fin_BI_KeyFinance_Summary_Code" _
                    & " FROM Trx_BI_KeyFinance_Summary A WITH (NOLOCK)" _
                    & " INNER JOIN M_Period B WITH (NOLOCK) ON      A.Fin_Period_Code = B.Fin_Period_Code" _
                    & " WHERE A.GroupCode = @GroupCode AND ISNULL(Fin_BI_ReportingCode,0) = @ReportingCode AND" _
                    & "       ISNULL(EntityCode,0) = @EntityCode AND Fin_Year_Code = @FiscalYearCode AND" _
                    & "       Fin_COA_Code = @COACode"
            ' All parameters are sent as strings, so the server converts them when comparing with
            ' the key columns.
            DSDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, _
                    New SqlClient.SqlParameter("@GroupCode", CStr(GroupId) & ""), _
                    New SqlClient.SqlParameter("@ReportingCode", ReportingCode & ""), _
                    New SqlClient.SqlParameter("@EntityCode", EntityCode & ""), _
                    New SqlClient.SqlParameter("@FiscalYearCode", FiscalYearCode & ""), _
                    New SqlClient.SqlParameter("@COACode", COACode & ""))
            With DSDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching record is used. If nothing matches, the code
                            ' stays "0" and the update below targets summary code "0".
                            Fin_BI_KeyFinance_Summary_Code = .Rows(0).Item("Fin_BI_KeyFinance_Summary_Code")
                        End If
                    End With
                End If
            End With

            ' Each amount column is set to its own value plus zero, so NULLs become 0 and non-null
            ' amounts are written back unchanged.
            sql = "UPDATE Trx_BI_KeyFinance_Summary SET    " _
               & " Debit = ISNULL(Debit,0) + 0,    " _
               & " Credit = ISNULL(Credit,0) + 0,    " _
               & " Forex_Debit = ISNULL(Forex_Debit,0) + 0,    " _
               & " Forex_Credit = ISNULL(Forex_Credit,0) + 0" _
               & " WHERE Fin_BI_KeyFinance_Summary_Code = @SummaryCode"
            ' The update goes through the same DataSet helper, and its result is discarded.
            Call clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sql, _
                    New SqlClient.SqlParameter("@SummaryCode", Fin_BI_KeyFinance_Summary_Code & ""))
            ' True is returned only after both statements complete; an exception goes to the
            ' handler and the function returns False.
            Return True

        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

#End Region

End Class
