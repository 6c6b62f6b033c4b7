' Keeps budget exchange rates per currency for a chosen period. A grid lists the group's
' currencies and starts each row with a default monthly rate. Stored budget rates, or recorded
' actual rates when copying, then overwrite those defaults. The rates are checked to be positive
' and each row is written back through a stored procedure after an audit entry. Callers set up the
' period first, which sets pgTransactionYearType, then build and load the grid, validate, and
' save; gf_CheckMultiPeriod reads pgTransactionYearType later. The empty overrides return the
' default False, or Nothing for the DataSet.
Imports FMergeBusiness
Imports DrateTix

Public Class clsCurrencyMonthly_Bugdet
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Copied from strTransactionYearType when the period controls are set up; gf_CheckMultiPeriod
    ''' treats "Year" and "Quarter" specially and any other value as a per-period count.
    ''' </summary>
    Public pgTransactionYearType As String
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

    ''' <summary>
    ''' Turns a value into text that can sit inside a quoted SQL literal: Nothing and DBNull give an
    ''' empty string, and each single quote is doubled, so O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function gf_SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then
            Return ""
        End If
        Return Replace(CStr(value), "'", "''")
    End Function

    ''' <summary>
    ''' Fills the period lookup and shows the transaction year type on the label; must run before
    ''' gf_CheckMultiPeriod so the shared type is set.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        pgTransactionYearType = strTransactionYearType
        gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType
    End Function
    ''' <summary>
    ''' Rebuilds the grid with five fixed columns. Other methods reach cells both by index 0 to 4
    ''' and by these names, so order and names must stay in step.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            If dgvCurrency.Columns.Count > 0 Then
                dgvCurrency.Columns.Clear()
            End If

            With dgvCurrency

                ' Hidden key column whose value drives rate lookups, the stored-rate matching and
                ' the save parameters.
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(0).Name = "Fin_CurrencyCode"
                .Columns(0).HeaderText = "Fin_CurrencyCode"
                .Columns(0).Visible = False
                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(1).Name = "CurrencyCode"
                .Columns(1).HeaderText = "Currency Code"
                ' Width is header length times a factor, so "Currency Code" with 13 characters
                ' gives 169 pixels.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 13
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(2).Name = "Description"
                .Columns(2).HeaderText = "Description"
                ' "Description" is 11 characters, giving 352 pixels, the widest column.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 32
                .Columns(2).ReadOnly = True


                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).Name = "Closing_Rate"
                .Columns(3).HeaderText = "Closing Rate"
                ' "Closing Rate" is 12 characters times 13, giving 156 pixels, while Average Rate
                ' below uses 11 for 132.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 13

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).Name = "Average_Rate"
                .Columns(4).HeaderText = "Average Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 11

                .AddNumberBox(True, 13, 0)
                ' No blank entry row is offered, so every grid row comes from the currency query
                ' and the save loop can take all rows without skipping one.
                .AllowUserToAddRows = False
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Builds the grid, lists currencies, seeds both rates with defaults, then overlays stored
    ''' rates for the period shown in cboPeriod.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sSelectType As String, Optional ByRef CopyType As String = "") As Boolean
        Try
            Dim dsTmp As DataSet
            Dim sSQL As String
            Dim i As Integer
            Dim dr As DataRow
            Dim dgvr As DataGridViewRow
            Dim drPeriodMulti() As DataRow
            Dim drPeriodCurrent() As DataRow
            Dim j As Integer

            '============Intialize Currency Grid
            gf_IntializeForm(dgvCurrency)
            '============End Intialize Currency Grid

            If sSelectType = "default" Then
                ' The "default" choice lists only currencies used by at least one entity of the
                ' group, de-duplicated by the DISTINCT in both the inner and outer select; any
                ' other value lists every currency of the group.
                sSQL = ";WITH tblTemp(Fin_CurrencyCode, CurrencyCode, Description) AS " & _
                    "    ( " & _
                    "        SELECT DISTINCT B.Fin_CurrencyCode, CurrencyCode, B.Description " & _
                    "        FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Currency B WITH (NOLOCK) ON A.Fin_CurrencyCode = B.Fin_CurrencyCode " & _
                    "        WHERE B.GroupCode = '" & GroupId & "'" & _
                    " AND Group_Code= '" & GroupId & "'" & _
                    "     ) SELECT DISTINCT Fin_CurrencyCode, CurrencyCode, Description FROM tblTemp ORDER BY Description"
            Else
                sSQL = "SELECT * FROM M_Currency WITH (NOLOCK) WHERE M_Currency.Groupcode='" & intGroupId & "'" & _
                                  " ORDER BY M_Currency.Description"
            End If
            dsTmp = gf_ExecuteDataset(sSQL)
            With dsTmp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' All rows are added in one call and result row i fills grid row i, so
                            ' the grid must hold no rows at this point.
                            dgvCurrency.Rows.Add(.Rows.Count)
                            For i = 0 To .Rows.Count - 1
                                dr = .Rows(i)
                                dgvr = dgvCurrency.Rows(i)

                                dgvr.Cells(0).Value = dr("Fin_CurrencyCode")
                                dgvr.Cells(1).Value = dr("CurrencyCode")
                                dgvr.Cells(2).Value = dr("Description")
                                ' Both rates start from the same default monthly rate; the stored
                                ' values loaded below replace them where a match exists.
                                dgvr.Cells(3).Value = gf_NumBoxFormatNumber(gf_RetrieveCurrency(dgvr.Cells(0).Value, "MonthlyRate"))
                                dgvr.Cells(4).Value = gf_NumBoxFormatNumber(gf_RetrieveCurrency(dgvr.Cells(0).Value, "MonthlyRate"))
                                dr = Nothing
                            Next
                        End If
                    End With
                End If
            End With

            ' An empty CopyType reads saved budget rates; any other value reads the actual-rate
            ' table so budget rates can be seeded from recorded ones.
            If CopyType = "" Then
                ' The period code comes from the lookup's Fin_Period_Code column for the selected
                ' item.
                sSQL = "SELECT * FROM M_CurrencyDetail_Budget WITH (NOLOCK) WHERE Fin_Period_Code='" & gf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "'"
                dsTmp.Dispose()
                dsTmp = gf_ExecuteDataset(sSQL)
                With dsTmp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                If dgvCurrency.Rows.Count > 0 Then
                                    For i = 0 To dgvCurrency.Rows.Count - 1
                                        ' Matches the stored row by currency key; only the first
                                        ' match is used, and currencies without a stored row keep
                                        ' their defaults.
                                        drPeriodCurrent = .Select("Fin_CurrencyCode = '" & dgvCurrency.Rows(i).Cells("Fin_CurrencyCode").Value & "'")
                                        If drPeriodCurrent.Length > 0 Then
                                            dgvCurrency.Rows(i).Cells("Average_Rate").Value = gf_NumBoxFormatNumber(drPeriodCurrent(0)("Average_Rate"))
                                            dgvCurrency.Rows(i).Cells("Closing_Rate").Value = gf_NumBoxFormatNumber(drPeriodCurrent(0)("Closing_Rate"))
                                        End If
                                    Next
                                End If
                            End If
                        End With
                    End If
                End With
            Else
                sSQL = "SELECT * FROM M_CurrencyDetail WITH (NOLOCK) WHERE Fin_Period_Code='" & gf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "'"
                dsTmp.Dispose()
                dsTmp = gf_ExecuteDataset(sSQL)
                With dsTmp
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                If dgvCurrency.Rows.Count > 0 Then
                                    For i = 0 To dgvCurrency.Rows.Count - 1
                                        drPeriodCurrent = .Select("Fin_CurrencyCode = '" & dgvCurrency.Rows(i).Cells("Fin_CurrencyCode").Value & "'")
                                        If drPeriodCurrent.Length > 0 Then
                                            dgvCurrency.Rows(i).Cells("Average_Rate").Value = gf_NumBoxFormatNumber(drPeriodCurrent(0)("Average_Rate"))
                                            dgvCurrency.Rows(i).Cells("Closing_Rate").Value = gf_NumBoxFormatNumber(drPeriodCurrent(0)("Closing_Rate"))
                                        End If
                                    Next
                                End If
                            End If
                        End With
                    End If
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Writes every grid row for the selected period through one stored procedure, after recording
    ''' an audit entry.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            Dim dsCheck As New DataSet
            Dim objParamAverageRate, objParamClosingRate, objParamCurrency, objParamPeriod, objParamTemp As SqlClient.SqlParameter
            Dim sEntity_Code, sPeriod_Code, sSQL, sSPChecking As String

            Dim i As Integer

            sSQL = "Finproc_M_CurrencyDetail_BudgetInsert_Update"

            ' One set of parameter objects is reused for all rows; each pass overwrites their
            ' values before the call.
            objParamCurrency = New SqlClient.SqlParameter("@Fin_CurrencyCode", SqlDbType.Int)
            objParamPeriod = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            objParamAverageRate = New SqlClient.SqlParameter("@Average_Rate", SqlDbType.Float)
            objParamClosingRate = New SqlClient.SqlParameter("@Closing_Rate", SqlDbType.Float)
            objParamTemp = New SqlClient.SqlParameter("@Temp", SqlDbType.Int)

            sEntity_Code = ""
            sPeriod_Code = ""
            ' Fills sEntity_Code and sPeriod_Code by reference for the audit entry below.
            gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sEntity_Code, sPeriod_Code)
            ' If the audit entry fails nothing is written and the result is False.
            If gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", sEntity_Code, sPeriod_Code, "", "Update", False, "") = False Then
                gf_SaveRecord = False
                Exit Function
            End If


            With dgvCurrency
                For i = 0 To .Rows.Count - 1
                    With .Rows(i)
                        objParamCurrency.Value = .Cells("Fin_CurrencyCode").Value
                        objParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
                        objParamAverageRate.Value = .Cells("Average_Rate").Value
                        objParamClosingRate.Value = .Cells("Closing_Rate").Value
                        ' Looks for an existing budget row for this currency and period so @Temp
                        ' can tell the procedure whether one exists.
                        sSPChecking = "SELECT * FROM M_CurrencyDetail_Budget WHERE Fin_CurrencyCode='" & _
                                       gf_SqlText(.Cells("Fin_CurrencyCode").Value) & "' AND " & _
                                       "Fin_Period_Code='" & gf_SqlText(cboPeriod.Text("Fin_Period_Code")) & "'"
                        ' Disposes the previous row's check result before replacing it; the first
                        ' pass still holds the initial empty DataSet.
                        If i > 0 Then
                            dsCheck.Dispose()
                        End If
                        dsCheck = gf_ExecuteDataset(sSPChecking)

                        If dsCheck.Tables.Count > 0 Then
                            If dsCheck.Tables(0).Rows.Count > 0 Then
                                ' 1 means a budget row already exists for this currency and
                                ' period, 0 means none was found.
                                objParamTemp.Value = 1
                            Else
                                objParamTemp.Value = 0
                            End If
                        Else
                            objParamTemp.Value = 0
                        End If

                        gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQL, objParamCurrency, objParamPeriod, objParamAverageRate, objParamClosingRate, objParamTemp)
                    End With
                Next
            End With
            ' True only when every row has been sent; an exception goes to the error handler and
            ' leaves the default False.
            gf_SaveRecord = True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' True when the group has any imported budget trial balance rows; an exception leaves the
    ''' default False.
    ''' </summary>
    Public Function gf_CheckDuplicateTB() As Boolean
        Try
            Dim sSQL As String = "SELECT * FROM Trx_TBImport_Budget WITH (NOLOCK) WHERE GroupCode='" & intGroupId & "' "
            Dim ds As DataSet = gf_ExecuteDataset(sSQL)
            If ds.Tables(0).Rows.Count > 0 Then
                gf_CheckDuplicateTB = True
            Else
                gf_CheckDuplicateTB = False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' When chkAll is checked the period check is skipped and the result stays True; otherwise an
    ''' empty period flags the lookup and returns False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef chkAll As System.Windows.Forms.CheckBox) As Boolean


        Try
            gf_ValidateCopy = True
            ErrorProvider.Clear()

            If chkAll.Checked = True Then
                Exit Function
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, "Please Select Period.")
                gf_ValidateCopy = False
                Exit Function
            End If

        Catch ex As Exception
            ' Any exception counts as a failed validation.
            gf_ValidateCopy = False
        End Try
    End Function
    ''' <summary>
    ''' Counts, for the current fiscal year of the group, either matching year rows, distinct
    ''' quarters, or all periods, depending on pgTransactionYearType. The count is returned through
    ''' IntQP. For example, 12 periods in 4 quarters give 4 under "Quarter" and 12 under a monthly
    ''' type.
    ''' </summary>
    Public Function gf_CheckMultiPeriod(ByRef IntQP As Integer) As Boolean
        Try
            Dim dsPeriod As New DataSet
            Dim sSQL As String
            gf_CheckMultiPeriod = True
            If pgTransactionYearType = "Year" Then
                ' The year text passes through gf_SqlText before it is placed in the query.
                sSQL = "SELECT COUNT(FiscalYear) FROM M_Year WITH (NOLOCK)  WHERE GroupCode='" & GroupId & "' AND FiscalYear='" & gf_SqlText(CurrentYear) & "' "
            ElseIf pgTransactionYearType = "Quarter" Then
                sSQL = "SELECT COUNT (DISTINCT Fin_Quater_code) FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code=M_Year.Fin_Year_Code WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & GroupId & "' AND M_Year.FiscalYear='" & gf_SqlText(CurrentYear) & "' "
            Else
                sSQL = "SELECT COUNT(*) FROM M_Period WITH (NOLOCK) INNER JOIN M_Year WITH (NOLOCK) ON M_Period.Fin_Year_Code=M_Year.Fin_Year_Code WHERE M_Period.GroupCode='" & GroupId & "' AND M_Year.GroupCode='" & GroupId & "' AND M_Year.FiscalYear='" & gf_SqlText(CurrentYear) & "' "
            End If
            dsPeriod = gf_ExecuteDataset(sSQL)
            With dsPeriod.Tables(0)
                If .Rows.Count > 0 Then
                    ' IntQP is only assigned when a row comes back; the function returns True
                    ' unless an exception occurs.
                    IntQP = .Rows(0).Item(0)
                End If
            End With


        Catch ex As Exception
            gf_CheckMultiPeriod = False
        End Try
    End Function
    ''' <summary>
    ''' Each rate cell must hold a number above zero; each failing cell gets its own error text and
    ''' any failure also marks the whole grid.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvCurrency As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try
            gf_Validate = True
            ErrorProvider.Clear()
            Dim intError As Integer = 0
            With dgvCurrency
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Clears marks left by an earlier run so cells that were corrected no
                        ' longer show errors.
                        .Rows(i).Cells("Closing_Rate").ErrorText = ""
                        .Rows(i).Cells("Average_Rate").ErrorText = ""
                        ' Not applies after the comparison, so this flags values that are not
                        ' greater than zero, for example 0 or -1.2, while 1.35 passes.
                        If Not IsDBNumberNull(.Rows(i).Cells("Closing_Rate").Value) > 0 Then
                            .Rows(i).Cells("Closing_Rate").ErrorText = clsError.resourcesError.GetString("InvalidForex")
                            intError = intError + 1
                        End If
                        If Not IsDBNumberNull(.Rows(i).Cells("Average_Rate").Value) > 0 Then
                            .Rows(i).Cells("Average_Rate").ErrorText = clsError.resourcesError.GetString("InvalidForex")
                            intError = intError + 1
                        End If
                    Next
                End If
            End With
            ' One grid-level message is shown however many cells failed; the cell texts carry the
            ' details.
            If Not intError = 0 Then
                ErrorProvider.SetError(dgvCurrency, clsError.resourcesError.GetString("SolveErr"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            ' An exception while checking makes the whole validation fail.
            gf_Validate = False
        End Try
    End Function
End Class
