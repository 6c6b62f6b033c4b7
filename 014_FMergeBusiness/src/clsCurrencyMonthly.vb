' Loads, validates and saves the closing and average exchange rates of each currency of the
' current company for one period, using a grid and a period lookup supplied by the caller. The
' period overload fills the lookup and shows the transaction year type. The grid-only overload
' rebuilds the five columns. The grid-and-period overload rebuilds them, adds one row per
' currency, seeds both rate cells, then overwrites them with any detail rows stored for the chosen
' period. gf_Validate flags non-positive rates, and gf_SaveRecord writes one audit entry, then
' calls the insert/update procedure once per grid row.
Imports System.Windows.Forms

Public Class clsCurrencyMonthly
    Inherits clsData
    ''' <summary>
    ''' Copied from gTransactionYearType when the period lookup is initialised and shown in the
    ''' period label; nothing else in this class reads it.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Fills the period lookup through gf_retrieveLookUpPeriod with an empty second argument; the
    ''' result is never assigned, so it returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label) As Boolean
        pgTransactionYearType = gTransactionYearType
        gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType
    End Function

    ''' <summary>
    ''' Rebuilds the grid's columns from scratch, so repeated loads do not stack duplicate columns.
    ''' Later code addresses cells both by index and by these names, so renaming or reordering
    ''' columns affects loading, validating and saving.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            If dgvCurrency.Columns.Count > 0 Then
                dgvCurrency.Columns.Clear()
            End If

            With dgvCurrency
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).Name = "Fin_CurrencyCode" : .Columns(0).HeaderText = "Fin_CurrencyCode" : .Columns(0).Visible = False
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                ' Widths scale with header length: "Currency Code" has 13 characters, giving 13 ×
                ' 13 = 169; "Description" has 11, giving 11 × 32 = 352.
                .Columns(1).Name = "CurrencyCode" : .Columns(1).HeaderText = "Currency Code" : .Columns(1).Width = Len(.Columns(1).HeaderText) * 13 : .Columns(1).ReadOnly = True
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).Name = "Description" : .Columns(2).HeaderText = "Description" : .Columns(2).Width = Len(.Columns(2).HeaderText) * 32 : .Columns(2).ReadOnly = True
                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                ' "Closing Rate" has 12 characters, giving 12 × 13 = 156; "Average Rate" below
                ' gets 12 × 11 = 132.
                .Columns(3).Name = "Closing_Rate" : .Columns(3).HeaderText = "Closing Rate" : .Columns(3).Width = Len(.Columns(3).HeaderText) * 13
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).Name = "Average_Rate" : .Columns(4).HeaderText = "Average Rate" : .Columns(4).Width = Len(.Columns(4).HeaderText) * 11
                .AddNumberBox(True, 13, 0)
                ' Rows come only from the currency query, so every grid row the save loop visits
                ' holds a loaded currency.
                .AllowUserToAddRows = False
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With
        Catch ex As Exception
            ' The result is never assigned, so callers get False even on success.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#Region "Retrieve"
    ''' <summary>
    ''' In default mode only currencies used by the company's entities are listed; any other
    ''' sSelectType lists every currency of the company. The period's stored rates then replace the
    ''' seeded values.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry, _
                                               ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                               Optional ByRef sSelectType As String = "default") As Boolean
        Try
            Dim dsCurrency As DataSet
            Dim sSQLString As String
            Dim i As Integer
            Dim drRows As DataRow
            Dim drGrid As DataGridViewRow
            Dim drRowsUpdate() As DataRow
            Dim j As Integer

            ' Rebuilds the columns first, so the cell indexes 0 to 4 used below match the layout.
            gf_IntializeForm(dgvCurrency)

            If sSelectType = "default" Then
                ' The CTE unions currencies referenced from M_Entity_Main and from
                ' M_EntityReference. UNION ALL can repeat a currency, so the outer DISTINCT
                ' removes duplicates, and ORDER BY Description fixes the grid order. Quotes in the
                ' company code are doubled before embedding.
                sSQLString = ";WITH tblTemp(Fin_CurrencyCode, CurrencyCode, Description) AS " & _
                             "    ( " & _
                             "        SELECT DISTINCT B.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                             "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                             "        WHERE B.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND Group_Code= '" & Replace(gCompanyCode, "'", "''") & "' " & _
                             "        UNION ALL " & _
                             "        SELECT DISTINCT B.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                             "        FROM M_EntityReference A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON " & _
                             "             A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                             "        WHERE B.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND A.GroupCode= '" & Replace(gCompanyCode, "'", "''") & "' " & _
                             "    ) SELECT DISTINCT Fin_CurrencyCode, CurrencyCode, Description FROM tblTemp ORDER BY Description"
            Else
                sSQLString = "SELECT * FROM M_Currency WITH (NOLOCK) WHERE M_Currency.Groupcode='" & Replace(gCompanyCode, "'", "''") & "' ORDER BY M_Currency.Description"
            End If

            dsCurrency = clsConnection.gf_ExecuteDataset(sSQLString)
            With dsCurrency
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all rows in one call, then fills grid row i from data row i, so
                            ' grid and query rows line up by position.
                            dgvCurrency.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                drRows = .Rows(i)
                                drGrid = dgvCurrency.Rows(i)
                                drGrid.Cells(0).Value = drRows("Fin_CurrencyCode")
                                drGrid.Cells(1).Value = drRows("CurrencyCode")
                                drGrid.Cells(2).Value = drRows("Description")
                                ' Both rate cells are seeded from the same gf_RetrieveCurrency
                                ' "MonthlyRate" value for the currency. They keep it only when the
                                ' period has no detail row for that currency.
                                drGrid.Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(gf_RetrieveCurrency(drGrid.Cells(0).Value, "MonthlyRate"))
                                drGrid.Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(gf_RetrieveCurrency(drGrid.Cells(0).Value, "MonthlyRate"))
                                drRows = Nothing
                            Next
                        End If
                    End With
                End If
            End With

            ' The detail query filters by period only, so one table serves all currencies, and
            ' each grid row is matched to it in memory below.
            sSQLString = "SELECT * FROM M_CurrencyDetail WITH (NOLOCK) WHERE Fin_Period_Code='" & _
                            Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

            dsCurrency.Dispose()
            dsCurrency = clsConnection.gf_ExecuteDataset(sSQLString)

            With dsCurrency
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Average_Rate, Closing_Rate
                            If dgvCurrency.Rows.Count > 0 Then
                                For j = 0 To dgvCurrency.Rows.Count - 1
                                    ' DataTable.Select finds this currency's detail rows, and only
                                    ' the first match is used. For example, if the period has rows
                                    ' for currency codes 3 and 7, only the grid rows with those
                                    ' codes change.
                                    drRowsUpdate = .Select("Fin_CurrencyCode = '" & dgvCurrency.Rows(j).Cells("Fin_CurrencyCode").Value & "'")
                                    If drRowsUpdate.Length > 0 Then
                                        dgvCurrency.Rows(j).Cells("Average_Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(drRowsUpdate(0)("Average_Rate"))
                                        dgvCurrency.Rows(j).Cells("Closing_Rate").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(drRowsUpdate(0)("Closing_Rate"))
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
#End Region

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Save New/Old Data
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                            ByRef sFormName As String) As Boolean
        ' Returns True only when the loop finishes without an exception. If the audit insert
        ' fails, it exits early with False and saves nothing.
        Try
            Dim dsCurrency As New DataSet
            Dim pFin_CurrencyCode As SqlClient.SqlParameter
            Dim pFin_Period_Code As SqlClient.SqlParameter
            Dim pAverage_Rate As SqlClient.SqlParameter
            Dim pClosing_Rate As SqlClient.SqlParameter
            Dim pTemp As SqlClient.SqlParameter
            Dim sFinYear As String
            Dim sFinPeriod As String
            Dim sStoreProcName As String
            Dim sSQLstring As String
            Dim i As Integer
            Dim drGridRows As DataGridViewRow

            ' Store Procedure name
            sStoreProcName = "Finproc_M_CurrencyDetailInsert_Update"

            ' Store Procedure parameter
            pFin_CurrencyCode = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            pFin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            pAverage_Rate = New SqlClient.SqlParameter("@Average_Rate", SqlDbType.Float)
            pClosing_Rate = New SqlClient.SqlParameter("@Closing_Rate", SqlDbType.Float)
            ' Set per row to 1 when the existence query below finds a detail row for the currency
            ' and period, otherwise 0.
            pTemp = New SqlClient.SqlParameter("@Temp", SqlDbType.Int)

            sFinYear = "" : sFinPeriod = ""
            ' gs_RetrieveFinancialYearNPeriod fills the ByRef year and period strings, which are
            ' used only for the audit entry.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFinYear, sFinPeriod)

            ' One audit entry covers the whole save and is written before any rate.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", _
                                   "", "", sFinYear, sFinPeriod, "", "Update", False, "") = False Then Exit Function

            With dgvCurrency
                ' The same five parameter objects are reused for every row; only their values
                ' change on each pass.
                For i = 0 To .Rows.Count - 1
                    drGridRows = .Rows(i)
                    pFin_CurrencyCode.Value = drGridRows.Cells("Fin_CurrencyCode").Value
                    pFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")

                    pAverage_Rate.Value = drGridRows.Cells("Average_Rate").Value
                    pClosing_Rate.Value = drGridRows.Cells("Closing_Rate").Value

                    ' The existence check uses the same currency and period as the procedure call.
                    ' Appending "" turns an unset cell value into an empty string before quoting.
                    sSQLstring = "SELECT * FROM M_CurrencyDetail WHERE Fin_CurrencyCode='" & _
                                    Replace(drGridRows.Cells("Fin_CurrencyCode").Value & "", "'", "''") & "' AND " & _
                                    "Fin_Period_Code='" & _
                                    Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                    ' Disposes the previous pass's dataset before replacing it; on the first pass
                    ' the New DataSet above is simply replaced.
                    If i > 0 Then dsCurrency.Dispose()

                    dsCurrency = clsConnection.gf_ExecuteDataset(sSQLstring)
                    If dsCurrency.Tables.Count > 0 Then
                        If dsCurrency.Tables(0).Rows.Count > 0 Then
                            pTemp.Value = 1
                        Else
                            pTemp.Value = 0
                        End If
                    Else
                        pTemp.Value = 0
                    End If

                    ' Runs once per row, so a grid of 12 currencies makes 12 existence queries and
                    ' 12 procedure calls.
                    clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sStoreProcName, _
                                                            pFin_CurrencyCode, pFin_Period_Code, pAverage_Rate, _
                                                            pClosing_Rate, pTemp)
                    drGridRows = Nothing
                Next
            End With
            gf_SaveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' To Validate the DataGridEntry
    ''' </summary>
    ''' <param name="ErrorProvider">ErrorProvider</param>
    ''' <param name="dgvCurrency">DataGridView for entry </param>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Counts invalid cells, not rows: a row with both rates at zero adds 2.
        Dim iCount As Integer
        Dim i As Integer
        Try
            ' Starts True and turns False only when a cell fails or an exception occurs.
            gf_Validate = True

            ErrorProvider.Clear()
            iCount = 0
            With dgvCurrency
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Clears earlier cell errors first, so cells fixed since the last check
                        ' lose their marks.
                        .Rows(i).Cells("Closing_Rate").ErrorText = ""
                        .Rows(i).Cells("Average_Rate").ErrorText = ""

                        ' The value from clsExtended.IsDBNumberNull is compared with zero, so zero
                        ' or negative rates are rejected. For example, Closing 1.25 with Average 0
                        ' marks only the Average cell.
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells("Closing_Rate").Value) <= 0 Then
                            .Rows(i).Cells("Closing_Rate").ErrorText = resourcesError.GetString("InvalidForex")
                            iCount += 1
                        End If
                        If clsExtended.IsDBNumberNull(.Rows(i).Cells("Average_Rate").Value) <= 0 Then
                            .Rows(i).Cells("Average_Rate").ErrorText = resourcesError.GetString("InvalidForex")
                            iCount += 1
                        End If
                    Next
                End If
            End With

            If iCount <> 0 Then
                ' The grid-level message points the user to the per-cell errors.
                ErrorProvider.SetError(dgvCurrency, resourcesError.GetString("SolveErr"))
                gf_Validate = False
            End If
        Catch ex As Exception
            ' Any exception makes validation fail without calling the error handler.
            gf_Validate = False
        End Try
    End Function

End Class
