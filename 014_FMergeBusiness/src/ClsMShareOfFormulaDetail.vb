' Loads, totals and saves eight per-period amounts (TransAmount, NCIGoodwill, NCIVariance,
' AssociatesGoodwill, PostAcqReserve, GainOnRemeasurement, AssociateVariance, AssoCOI) for one
' formula code. gf_IntializeForm finds the current fiscal year and period from the session
' globals. It sums all earlier years into the opening text boxes, builds one grid row per year,
' quarter or period of the current year, then overlays the stored amounts.
' gf_ReComputeAccumulatedAmount adds each grid column to its opening box to fill the total boxes.
' gf_SaveRecord runs in one transaction: it calls the delete procedure, writes an audit entry,
' then inserts one row per grid row. The FiscalPeriod cell Tag, holding Fin_Period_Code, links
' loading to saving.
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports System.Data.SqlClient
Imports DrateTix.FMerge_DataGridViewEntry


''' <summary>
''' Data-layer class for the per-period detail rows of one formula. The grid and text boxes belong
''' to the caller's form and are passed in by reference.
''' </summary>
Public Class clsMShareOfFormulaDetail
    Inherits clsData

    ''' <summary>
    ''' Used only by gf_SaveRecord, to look up the formula's details before the audit entry is
    ''' written.
    ''' </summary>
    Dim pclsMShareOfPercentageFormula As New clsMShareOfPercentageFormula

    ''' <summary>
    ''' Has no body, so it returns the default False. Saving is done by the overload that takes the
    ''' formula code, year code, grid and form name.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Runs the delete stored procedure for one formula code and year code. It runs inside the
    ''' transaction that gf_SaveRecord has already begun, so a later rollback also undoes the
    ''' delete. It returns False only when an exception is caught.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinFormulaCode As String, ByRef sFinYearCode As String) As Boolean
        Try
            ' Set to True first, so a blank formula code, which skips the delete, still counts as
            ' success.
            gf_DeleteRecord = True
            ' With an empty code no procedure runs. gf_SaveRecord then goes on to insert without
            ' clearing any rows.
            If sFinFormulaCode <> "" Then
                Dim sStoredProcedure As String
                sStoredProcedure = "Finproc_M_Entity_Formula_Details_Delete"

                Dim parFinFormulaCode As New SqlClient.SqlParameter("@Fin_FormulaCode", SqlDbType.VarChar, 100)
                Dim parFinYearCode As New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.VarChar, 100)

                parFinFormulaCode.Value = sFinFormulaCode
                parFinYearCode.Value = sFinYearCode

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, parFinFormulaCode, parFinYearCode)

            End If
        Catch ex As Exception
            ' The error is reported through the shared handler, not rethrown. The caller learns of
            ' the failure only from the False result.
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Empty body: returns the default False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean


    End Function

    ''' <summary>
    ''' Empty body: returns the default False. The overload below does the form loading.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function
    ''' <summary>
    ''' Fills the caller's controls for one formula. It returns the resolved year code through
    ''' iFinYearCode, so the caller can pass it to gf_SaveRecord later. The grid must be empty on
    ''' entry, because rows are addressed by the loop index as they are added. Any exception is sent
    ''' to the shared handler and the rest of the loading stops.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef sFinFormulaCode As String, ByRef txtOpeningNCICOI As System.Windows.Forms.TextBox, ByRef txtOpeningNCIGoodwill As System.Windows.Forms.TextBox, ByRef txtOpeningAssociatesGoodwill As System.Windows.Forms.TextBox, ByRef txtOpeningPostAcqReserve As System.Windows.Forms.TextBox, ByRef txtOpeningGainRemeasurement As System.Windows.Forms.TextBox, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iFinYearCode As Integer, ByRef txtOpeningNCIVariance As System.Windows.Forms.TextBox, ByRef txtOpeningAssociateVariance As System.Windows.Forms.TextBox, ByRef txtOpenAssoCOI As System.Windows.Forms.TextBox) As Boolean
        Try
            Dim dsPeriod As New DataSet
            Dim sSQLCmd As String
            Dim iFinPeriodCode, i As Integer
            Dim dOpenNCICOI, dOpeningNCIGoodwill, dOpeningAssociatesGoodwill, dOpeningPostAcqReserve, dOpeningGainRemeasurement As Double
            Dim dOpeningNCIVariance, dOpeningAssociateVariance, dOpenAssoCOI As Double

            ' //Retrieve Fiscal Year
            iFinPeriodCode = 0
            ' Start at zero so each opening box shows 0 when no earlier-year rows exist.
            dOpenNCICOI = 0
            dOpeningNCIGoodwill = 0
            dOpeningAssociatesGoodwill = 0
            dOpeningPostAcqReserve = 0
            dOpeningGainRemeasurement = 0
            dOpeningNCIVariance = 0
            dOpeningAssociateVariance = 0
            ' Maps the session's company, fiscal year and fiscal period to internal codes. Single
            ' quotes are doubled so names containing an apostrophe still form valid SQL. If
            ' nothing matches, iFinYearCode keeps the value the caller passed in.
            sSQLCmd = "SELECT Fin_Period_Code, A.Fin_Year_Code FROM M_Period A WITH (NOLOCK)" & _
                      " INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                      "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND" & _
                      " FiscalYear = '" & Replace(gCurrentYear, "'", "''") & "' AND       " & _
                      "FiscalPeriod = '" & Replace(gCurrentPeriod, "'", "''") & "'"

            dsPeriod = gf_ExecuteDataset(sSQLCmd)
            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first matching row is used.
                            iFinPeriodCode = CInt(.Rows(0).Item("Fin_Period_Code"))
                            iFinYearCode = CInt(.Rows(0).Item("Fin_Year_Code"))
                        End If
                    End With
                End If
            End With

            ' Opening balances: each measure is summed over this formula's rows whose year code is
            ' below the current one. The inner ISNULL counts null amounts as 0. The outer ISNULL
            ' turns the NULL that SUM gives on no rows into 0, so row 0 always holds numbers.
            ' Example: TransAmount 100 in year 3 and 50 in year 4, with current year 5, gives an
            ' opening of 150.
            sSQLCmd = "" & _
                "SELECT ISNULL(SUM(ISNULL(TransAmount,0)),0), ISNULL(SUM(ISNULL(NCIGoodwill,0)),0), ISNULL(SUM(ISNULL(AssociatesGoodwill,0)),0)," & _
                "        ISNULL(SUM(ISNULL(PostAcqReserve,0)),0), ISNULL(SUM(ISNULL(GainOnRemeasurement,0)),0),        ISNULL(SUM(ISNULL(NCIVariance,0)),0), ISNULL(SUM(ISNULL(AssociateVariance,0)),0), ISNULL(SUM(ISNULL(AssoCOI,0)),0) " & _
                "FROM M_Entity_Formula_Details A WITH (NOLOCK)" & _
                " INNER JOIN M_Period B WITH (NOLOCK) ON      A.Fin_Period_Code = B.Fin_Period_Code " & _
                "WHERE Fin_FormulaCode = '" & IsDBNumberNothing(sFinFormulaCode) & "' AND " & _
                "      Fin_Year_Code < '" & iFinYearCode & "'"
            dsPeriod = gf_ExecuteDataset(sSQLCmd)
            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Item indexes 0 to 7 follow the column order of the SELECT above.
                            ' Adding to zero is the same as assigning.
                            dOpenNCICOI = dOpenNCICOI + .Rows(0).Item(0)
                            dOpeningNCIGoodwill = dOpeningNCIGoodwill + .Rows(0).Item(1)
                            dOpeningAssociatesGoodwill = dOpeningAssociatesGoodwill + .Rows(0).Item(2)
                            dOpeningPostAcqReserve = dOpeningPostAcqReserve + .Rows(0).Item(3)
                            dOpeningGainRemeasurement = dOpeningGainRemeasurement + .Rows(0).Item(4)
                            dOpeningNCIVariance = dOpeningNCIVariance + .Rows(0).Item(5)
                            dOpeningAssociateVariance = dOpeningAssociateVariance + .Rows(0).Item(6)
                            dOpenAssoCOI = dOpenAssoCOI + .Rows(0).Item(7)
                        End If
                    End With
                End If
            End With

            ' Each opening box is right-aligned and gets the raw number. FormatNumber then
            ' reformats it with False passed as the digits-after-decimal argument, which converts
            ' to 0 decimal places. For example, 1234.4 shows as 1,234 under comma grouping.
            ' gf_ReComputeAccumulatedAmount later reads this formatted text back.
            With txtOpeningNCICOI
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpenNCICOI

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpeningNCIGoodwill
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpeningNCIGoodwill

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpeningNCIVariance
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpeningNCIVariance

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpeningAssociatesGoodwill
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpeningAssociatesGoodwill

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpeningPostAcqReserve
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpeningPostAcqReserve

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpeningGainRemeasurement
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpeningGainRemeasurement

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpeningAssociateVariance
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpeningAssociateVariance

                .Text = FormatNumber(.Text, False)
            End With

            With txtOpenAssoCOI
                .TextAlign = HorizontalAlignment.Right
                .Text = dOpenAssoCOI

                .Text = FormatNumber(.Text, False)
            End With

            ' Chooses the grid rows by gTransactionYearType. "Year" gives one row per year, tagged
            ' with the year's highest period code. "Quarter" gives one row per quarter, tagged
            ' with that quarter's highest period code. Any other value lists every period.
            If gTransactionYearType = "Year" Then
                sSQLCmd = ";WITH #Year (Fin_Year_Code, FiscalYear, Fin_Period_Code) AS " & _
"    ( " & _
"        SELECT A.Fin_Year_Code, FiscalYear, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode " & _
"        FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
"        WHERE B.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' GROUP BY A.Fin_Year_Code, FiscalYear " & _
"    ) SELECT Fin_Period_Code, FiscalYear AS FiscalPeriod FROM #Year"
            ElseIf gTransactionYearType = "Quarter" Then
                sSQLCmd = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
"    ( " & _
"        SELECT A.Fin_Year_Code, Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode " & _
"        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
"        WHERE B.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' GROUP BY A.Fin_Year_Code, Fin_Quater_Code " & _
"    ) SELECT Fin_Period_Code, Fin_Quater_Code AS FiscalPeriod FROM #Quarter"
            Else
                sSQLCmd = "SELECT Fin_Period_Code, FiscalPeriod " & _
                        "FROM M_Period WITH (NOLOCK)"
            End If
            ' Appended to whichever query was chosen, so it filters the outer SELECT (or M_Period
            ' directly) to the current year. Both CTEs expose Fin_Year_Code for this reason.
            sSQLCmd = sSQLCmd & " WHERE Fin_Year_Code = '" & iFinYearCode & "'"

            ' Only the exact value "Period" gets an ORDER BY. The other branches return rows in
            ' whatever order the server gives.
            If gTransactionYearType = "Period" Then
                sSQLCmd = sSQLCmd & " ORDER BY StartDate"
            End If

            dsPeriod = gf_ExecuteDataset(sSQLCmd)
            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            For i = 0 To .Rows.Count - 1

                                ' The new row's index equals i only because the grid started
                                ' empty. Pre-existing rows would shift every index.
                                dgvDetails.Rows.Add()

                                dgvDetails.Rows.Item(i).Cells("FiscalPeriod").Value = .Rows(i).Item("FiscalPeriod")
                                ' The Tag keeps the internal period code behind the displayed
                                ' label. The overlay below matches on it, and gf_SaveRecord sends
                                ' it as @Fin_Period_Code.
                                dgvDetails.Rows.Item(i).Cells("FiscalPeriod").Tag = .Rows(i).Item("Fin_Period_Code")

                                ' Every measure starts at 0, so a period with no stored row still
                                ' shows, sums and saves as zero.
                                dgvDetails.Rows.Item(i).Cells("TransAmount").Value = 0
                                dgvDetails.Rows.Item(i).Cells("NCIGoodwill").Value = 0
                                dgvDetails.Rows.Item(i).Cells("NCIVariance").Value = 0
                                dgvDetails.Rows.Item(i).Cells("AssociatesGoodwill").Value = 0
                                dgvDetails.Rows.Item(i).Cells("PostAcqReserve").Value = 0
                                dgvDetails.Rows.Item(i).Cells("GainRemeasurement").Value = 0
                                dgvDetails.Rows.Item(i).Cells("AssoCOI").Value = 0
                                dgvDetails.Rows.Item(i).Cells("AssociatesVariance").Value = 0
                            Next
                        End If
                    End With
                End If
            End With

            ' Loads all stored rows for the formula across every year. Only rows whose period code
            ' matches a grid Tag are shown. In Year or Quarter mode, that means only amounts
            ' stored on the last period of each year or quarter.
            sSQLCmd = "SELECT * FROM M_Entity_Formula_Details WITH (NOLOCK) WHERE Fin_FormulaCode = '" & Replace(sFinFormulaCode, "'", "''") & "'"

            dsPeriod = gf_ExecuteDataset(sSQLCmd)

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If dgvDetails.Rows.Count > 0 Then
                                For i = 0 To dgvDetails.Rows.Count - 1
                                    Dim muRow() As DataRow
                                    ' Filters the in-memory table by the Tag's period code. When
                                    ' several stored rows share a period, only the first is shown.
                                    muRow = .Select("Fin_Period_Code = '" & dgvDetails.Rows(i).Cells("FiscalPeriod").Tag & "'")
                                    If muRow.Length > 0 Then
                                        ' Stored values are shown with 0 decimal places, like the
                                        ' opening boxes.
                                        dgvDetails.Rows(i).Cells("TransAmount").Value = FormatNumber(muRow(0)("TransAmount"), False)
                                        dgvDetails.Rows(i).Cells("NCIGoodwill").Value = FormatNumber(muRow(0)("NCIGoodwill"), False)
                                        dgvDetails.Rows(i).Cells("NCIVariance").Value = FormatNumber(muRow(0)("NCIVariance"), False)
                                        dgvDetails.Rows(i).Cells("AssociatesGoodwill").Value = FormatNumber(muRow(0)("AssociatesGoodwill"), False)
                                        dgvDetails.Rows(i).Cells("PostAcqReserve").Value = FormatNumber(muRow(0)("PostAcqReserve"), False)
                                        ' Grid and table names differ here: the grid column
                                        ' GainRemeasurement maps to GainOnRemeasurement in the
                                        ' table, and AssociatesVariance below maps to
                                        ' AssociateVariance.
                                        dgvDetails.Rows(i).Cells("GainRemeasurement").Value = FormatNumber(muRow(0)("GainOnRemeasurement"), False)
                                        dgvDetails.Rows(i).Cells("AssoCOI").Value = FormatNumber(muRow(0)("AssoCOI"), False)
                                        dgvDetails.Rows(i).Cells("AssociatesVariance").Value = FormatNumber(muRow(0)("AssociateVariance"), False)
                                    End If
                                Next
                            End If
                        End If
                    End With
                End If
            End With


            ' Column 0 is the period column. Its header shows the mode text, for example
            ' "Quarter".
            dgvDetails.Columns.Item(0).HeaderText = gTransactionYearType
            dgvDetails.ClearSelection()
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Recomputes the eight totals. It adds every grid cell of a measure to that measure's opening
    ''' box and writes the result to the matching total box. Each value goes through IsDBNumberNull
    ''' before it is added. For example, TransAmount cells read as 100 and 200 plus an opening of
    ''' 1000 give a total of 1,300. Exceptions go to the shared handler, and any totals not yet
    ''' written keep their old text.
    ''' </summary>
    Public Function gf_ReComputeAccumulatedAmount(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef txtOpeningNCICOI As System.Windows.Forms.TextBox, ByRef txtOpeningNCIGoodwill As System.Windows.Forms.TextBox, ByRef txtOpeningAssociatesGoodwill As System.Windows.Forms.TextBox, ByRef txtOpeningPostAcqReserve As System.Windows.Forms.TextBox, ByRef txtOpeningGainRemeasurement As System.Windows.Forms.TextBox, ByRef txtTotalNCICOI As System.Windows.Forms.TextBox, ByRef txtTotalNCIGoodwill As System.Windows.Forms.TextBox, ByRef txtTotalAssociatesGoodwill As System.Windows.Forms.TextBox, ByRef txtTotalPostAcqReserve As System.Windows.Forms.TextBox, ByRef txtTotalGainRemeasurement As System.Windows.Forms.TextBox, ByRef txtOpeningNCIVariance As System.Windows.Forms.TextBox, ByRef txtOpeningAssociateVariance As System.Windows.Forms.TextBox, ByRef txtTotalNCIVariance As System.Windows.Forms.TextBox, ByRef txtTotalAssociateVariance As System.Windows.Forms.TextBox, ByRef txtOpenAssoCOI As System.Windows.Forms.TextBox, ByRef txtTotalAssoCOI As System.Windows.Forms.TextBox) As Boolean
        Try
            Dim dTotalNCICOI, dTotalNCIGoodwill, dTotalAssociatesGoodwill, dTotalPostAcqReserve, dTotalGainRemeasurement As Double
            Dim dTotalNCIVariance, dTotalAssociateVariance, dTotalAssoCOI As Double
            Dim i As Integer

            ' All totals are reset on each call, so repeated calls do not add onto earlier
            ' results.
            With dgvDetails
                dTotalNCICOI = 0
                dTotalNCIGoodwill = 0
                dTotalAssociatesGoodwill = 0
                dTotalPostAcqReserve = 0
                dTotalGainRemeasurement = 0
                dTotalNCIVariance = 0
                dTotalAssociateVariance = 0
                dTotalAssoCOI = 0

                ' With no grid rows, each total equals its opening value.
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        dTotalNCICOI = dTotalNCICOI + IsDBNumberNull(.Rows(i).Cells("TransAmount").Value)
                        dTotalNCIGoodwill = dTotalNCIGoodwill + IsDBNumberNull(.Rows(i).Cells("NCIGoodwill").Value)
                        dTotalNCIVariance = dTotalNCIVariance + IsDBNumberNull(.Rows(i).Cells("NCIVariance").Value)
                        dTotalAssociatesGoodwill = dTotalAssociatesGoodwill + IsDBNumberNull(.Rows(i).Cells("AssociatesGoodwill").Value)
                        dTotalPostAcqReserve = dTotalPostAcqReserve + IsDBNumberNull(.Rows(i).Cells("PostAcqReserve").Value)
                        dTotalGainRemeasurement = dTotalGainRemeasurement + IsDBNumberNull(.Rows(i).Cells("GainRemeasurement").Value)
                        dTotalAssociateVariance = dTotalAssociateVariance + IsDBNumberNull(.Rows(i).Cells("AssociatesVariance").Value)
                        dTotalAssoCOI = dTotalAssoCOI + IsDBNumberNull(.Rows(i).Cells("AssoCOI").Value)

                    Next
                End If
            End With

            ' The opening boxes hold text formatted by gf_IntializeForm, so these are the
            ' displayed values, already at 0 decimal places.
            dTotalNCICOI = dTotalNCICOI + IsDBNumberNull(txtOpeningNCICOI.Text)
            dTotalNCIGoodwill = dTotalNCIGoodwill + IsDBNumberNull(txtOpeningNCIGoodwill.Text)
            dTotalAssociatesGoodwill = dTotalAssociatesGoodwill + IsDBNumberNull(txtOpeningAssociatesGoodwill.Text)
            dTotalPostAcqReserve = dTotalPostAcqReserve + IsDBNumberNull(txtOpeningPostAcqReserve.Text)
            dTotalGainRemeasurement = dTotalGainRemeasurement + IsDBNumberNull(txtOpeningGainRemeasurement.Text)
            dTotalNCIVariance = dTotalNCIVariance + IsDBNumberNull(txtOpeningNCIVariance.Text)
            dTotalAssociateVariance = dTotalAssociateVariance + IsDBNumberNull(txtOpeningAssociateVariance.Text)
            dTotalAssoCOI = dTotalAssoCOI + IsDBNumberNull(txtOpenAssoCOI.Text)


            ' The totals are written and formatted in the same way as the opening boxes:
            ' right-aligned, then FormatNumber with 0 decimal places.
            With txtTotalNCICOI
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalNCICOI

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalNCIGoodwill
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalNCIGoodwill

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalNCIVariance
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalNCIVariance

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalAssociatesGoodwill
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalAssociatesGoodwill

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalPostAcqReserve
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalPostAcqReserve

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalGainRemeasurement
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalGainRemeasurement

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalAssociateVariance
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalAssociateVariance

                .Text = FormatNumber(.Text, False)
            End With

            With txtTotalAssoCOI
                .TextAlign = HorizontalAlignment.Right
                .Text = dTotalAssoCOI

                .Text = FormatNumber(.Text, False)
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Gives the grid a number-box editor when the clicked column index is 1 through 8, the eight
    ''' measure columns. Index 0, the period column, and any other index get no editor.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Try
            If iClickColumn = 1 Or iClickColumn = 2 Or iClickColumn = 3 Or iClickColumn = 4 Or iClickColumn = 5 Or iClickColumn = 6 Or iClickColumn = 7 Or iClickColumn = 8 Then
                dgDetailEntry.AddNumberBox(True, 0, 0)
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid for one formula as a single transaction: delete, audit entry, then one insert
    ''' per grid row. sFormName labels the audit entry. The year is sent only to the delete; each
    ''' insert gets its year through the period code in the row's Tag.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinFormulaCode As String, ByRef sFinYearCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        Try
            Dim sLogLocalMachineName, sArguName As String
            Dim sLocalMachineDateTime As String

            Dim sStoredProcedure As String

            ' Stays True unless a step fails. Each failure path rolls back before returning False.
            gf_SaveRecord = True

            sStoredProcedure = "Finproc_M_Entity_Formula_Details_Insert"
            sLocalMachineDateTime = ""
            sLogLocalMachineName = ""
            sArguName = ""

            ' The transaction starts before the delete, so the delete, the audit entry and the
            ' inserts commit or roll back together.
            gf_BeginTrans()

            ' The private delete returns False only after catching an exception. The whole save is
            ' then abandoned.
            If gf_DeleteRecord(sFinFormulaCode, sFinYearCode) = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False

                Exit Function
            End If


            ' The formula code is declared Int here while the delete declares it VarChar. The
            ' string must therefore hold integer text, or the first insert throws and the catch
            ' rolls everything back.
            Dim parFinFormulaCode As New SqlClient.SqlParameter("@Fin_FormulaCode", SqlDbType.Int)
            Dim parFinPeriodCode As New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim parTransAmount As New SqlClient.SqlParameter("@TransAmount", SqlDbType.Float)
            Dim parNCIGoodwill As New SqlClient.SqlParameter("@NCIGoodwill", SqlDbType.Float)
            Dim parAssociatesGoodwill As New SqlClient.SqlParameter("@AssociatesGoodwill", SqlDbType.Float)
            Dim parPostAcqReserve As New SqlClient.SqlParameter("@PostAcqReserve", SqlDbType.Float)
            Dim parGainOnRemeasurement As New SqlClient.SqlParameter("@GainOnRemeasurement", SqlDbType.Float)
            Dim parNCIVariance As New SqlClient.SqlParameter("@NCIVariance", SqlDbType.Float)
            Dim parAssociateVariance As New SqlClient.SqlParameter("@AssociateVariance", SqlDbType.Float)
            Dim parAssoCOI As New SqlClient.SqlParameter("@AssoCOI", SqlDbType.Float)

            ' Set once. The same parameter objects are reused for every row, and only their values
            ' change inside the loop.
            parFinFormulaCode.Value = sFinFormulaCode

            ' The three strings, reset to empty above, are passed to this lookup and then on to
            ' the audit entry.
            pclsMShareOfPercentageFormula.gf_RetrieveRecord(sFinFormulaCode, sLocalMachineDateTime, sLogLocalMachineName, sArguName)

            ' Records an "Update" action for the current year under the form name. If this fails,
            ' the delete already done is rolled back.
            If gf_AuditTrialInsert(sFormName, sLogLocalMachineName, sArguName, "", sLocalMachineDateTime, "", "", "", "", "", "", gCurrentYear, "", "", "Update", True, "") = False Then
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            Dim iLoop As Integer
            With dgvDetails
                If .Rows.Count > 0 Then
                    ' With an empty grid, the delete and audit entry still commit and no rows are
                    ' inserted.
                    For iLoop = 0 To .Rows.Count - 1

                        ' The Tag set by gf_IntializeForm supplies the period code. A row added
                        ' any other way would send whatever its Tag holds.
                        parFinPeriodCode.Value = .Rows(iLoop).Cells("FiscalPeriod").Tag
                        parTransAmount.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("TransAmount").Value)
                        parNCIGoodwill.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("NCIGoodwill").Value)
                        parAssociatesGoodwill.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("AssociatesGoodwill").Value)
                        parPostAcqReserve.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("PostAcqReserve").Value)
                        parGainOnRemeasurement.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("GainRemeasurement").Value)
                        parNCIVariance.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("NCIVariance").Value)
                        parAssociateVariance.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("AssociatesVariance").Value)
                        parAssoCOI.Value = IsDBNumberNull(dgvDetails.Rows(iLoop).Cells("AssoCOI").Value)

                        ' Each call sends the period code and all eight amounts for one grid row.
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, parFinFormulaCode, parFinPeriodCode, parTransAmount, parNCIGoodwill, parAssociatesGoodwill, parPostAcqReserve, parGainOnRemeasurement, parNCIVariance, parAssociateVariance, parAssoCOI)
                    Next
                End If
            End With

            ' Committed only after every insert has returned without an exception.
            gf_CommitTrans()

        Catch ex As Exception
            ' Any exception, including one thrown by an insert partway through the loop, undoes
            ' the delete, the audit entry and all earlier inserts.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function
End Class
