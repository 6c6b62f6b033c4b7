' Builds the amortisation and disposal schedules for an investment transaction setup, plus the
' checks around them. gf_GenerateAmortise runs a stored procedure and hands the whole schedule
' back to the caller in dsAmortize, then shows only the rows of one financial year in the grid.
' The year navigation handlers later re-read that same cached dataset (or the caller's disposal
' DataTable) for other years without regenerating it, so a generate must come first. The remaining
' methods compare saved and current periods, compute useful-life counts into text boxes and shared
' ByRef counters, and gate deletion on dependent transaction rows. Option Strict Off lets text-box
' strings and data values convert implicitly to Integer and String at run time.
Option Strict Off
Option Explicit On


Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports DrateTix.FMerge_Control
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Partial Public Class clsMInvTranSetupMain
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True when the period code saved on this setup equals the period code of the current
    ''' fiscal year and period, both looked up by query and compared as strings; for example current
    ''' "27" against saved "27" is True, against "26" is False.
    ''' </summary>
    Public Function gf_checkTransactionSavePeriod(ByRef sFinCode As String) As Boolean
        Try
            Dim dsQuery As New DataSet
            Dim sSql As String = ""
            Dim sSelectCode As String = String.Empty
            Dim sTransactionCode As String = String.Empty

            ' A setup without a code has no saved period to compare against, so it always passes.
            If sFinCode = "" Then
                Return True
            End If

            ' Resolves the current fiscal year and period held in clsData to a period code for
            ' this group, by joining periods to years on group and year code; quotes in the year
            ' and period text are doubled.
            sSql = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
               "     A.GroupCode = B.GroupCode And A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & GroupId & "' AND " & _
               "B.FiscalYear = '" & Replace(clsData.CurrentYear, "'", "''") & "' AND       " & _
               "FiscalPeriod = '" & Replace(clsData.CurrentPeriod, "'", "''") & "' "

            dsQuery = clsConnection.gf_ExecuteDataset(sSql)

            With dsQuery
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is read; sSelectCode stays empty when nothing
                            ' matches.
                            sSelectCode = clsExtended.IsDBStrNull(.Rows(0)("Fin_Period_Code"))
                        End If
                    End With
                End If
            End With

            sSql = "SELECT Fin_Period_Code FROM M_InvTranSetup_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & Replace(sFinCode, "'", "''") & "'"

            ' The first result set is released before the variable is reused for the second query.
            dsQuery.Dispose()
            dsQuery = clsConnection.gf_ExecuteDataset(sSql)

            With dsQuery
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sTransactionCode = clsExtended.IsDBStrNull(.Rows(0)("Fin_Period_Code"))
                        End If
                    End With
                End If
            End With

            ' If neither query found a row, both codes are empty and still compare equal, giving
            ' True.
            If sSelectCode = sTransactionCode Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any failure during lookup is reported to the caller as a period mismatch.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Generates the amortised schedule by stored procedure and replaces the caller's dsAmortize
    ''' with the result, then shows the year that contains the selected period, enables year
    ''' navigation and points the year filter at that year. Returns True only when the procedure
    ''' gave rows and that year was found; otherwise it reaches the end and returns the Boolean
    ''' default, False. Errors go to gclsError with the flag True and also return False.
    ''' </summary>
    Public Function gf_GenerateAmortise(ByRef txtOpening As FMerge_NumberBox, ByRef txtAmoLastPeriod As FMerge_NumberBox, ByRef txtAmoPerPeriod As FMerge_NumberBox, ByRef iTotalUsefuleLife As Integer, ByRef cboPeriod As FMerge_LookUp, ByRef txtOpeningDeferTax As FMerge_NumberBox, ByRef cboTaxRateCategory As FMerge_LookUp, ByRef dgvAmoSchedule As FMerge_DataGridViewEntry, ByRef dsAmortize As DataSet, ByRef cboYearFilter As FMerge_LookUp, ByRef btnNextYear As Button, ByRef btnPrevYear As Button, ByRef btnFirstYear As Button, ByRef btnLastYear As Button, ByRef chkManualAmt As CheckBox) As Boolean

        Try
            Dim sFinYearCode As String = ""
            Dim sProcName As String = "Movement_Generate_InvTransSetup_AmortizedSchedule"
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim prmUsefulLife As New SqlParameter("@UsefulLife", SqlDbType.Int)
            Dim prmUnRealisedProfit As New SqlParameter("@UnRealisedProfit", SqlDbType.Decimal)
            Dim prmPerPeriod As New SqlParameter("@PerPeriod", SqlDbType.Decimal)
            Dim prmLastPeriod As New SqlParameter("@LastPeriod", SqlDbType.Decimal)
            Dim prmManualPerAmt As New SqlParameter("@ManualPerAmt", SqlDbType.Bit)
            Dim prmDeferedTaxAmout As New SqlParameter("@DeferedTaxAmout", SqlDbType.Decimal)
            Dim prmFin_TaxRateCode As New SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)

            ' Number-box texts are assigned as strings, so conversion to each parameter's declared
            ' SqlDbType happens when the command runs, and unparsable text ends in the Catch.
            prmGroupCode.Value = GroupId
            prmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            prmUsefulLife.Value = iTotalUsefuleLife
            prmUnRealisedProfit.Value = CType(txtOpening, TextBox).Text
            prmPerPeriod.Value = CType(txtAmoPerPeriod, TextBox).Text
            prmLastPeriod.Value = CType(txtAmoLastPeriod, TextBox).Text
            ' The manual-amount checkbox travels as the @ManualPerAmt bit.
            prmManualPerAmt.Value = chkManualAmt.Checked
            prmDeferedTaxAmout.Value = CType(txtOpeningDeferTax, TextBox).Text
            prmFin_TaxRateCode.Value = cboTaxRateCategory.Text("Fin_TaxRateCode")

            ' Parameters are passed in this fixed order; whatever the procedure returns becomes
            ' the cached schedule that later year navigation reads.
            dsAmortize = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, prmGroupCode, prmPeriodCode, prmUsefulLife, prmUnRealisedProfit, prmPerPeriod, prmLastPeriod, prmManualPerAmt, prmDeferedTaxAmout, prmFin_TaxRateCode)

            With dsAmortize
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            Dim sSqlYear As String
                            Dim ds As New DataSet

                            ' The year of the chosen start period decides which slice of the
                            ' generated schedule is displayed first.
                            sSqlYear = "SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

                            ds = clsConnection.gf_ExecuteDataset(sSqlYear)

                            With ds
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            sFinYearCode = .Rows(0).Item("Fin_Year_Code")
                                            ' The grid is filled before the filter is moved, and
                                            ' both use the same year code, so the display and the
                                            ' filter agree.
                                            gf_InsertAmortiseData(dgvAmoSchedule, dsAmortize, sFinYearCode)
                                            ' Navigation is only enabled after a successful
                                            ' generate, because the navigation handlers read
                                            ' dsAmortize and expect it to hold a schedule.
                                            Call gs_EnableGenerateButton(True, cboYearFilter, btnNextYear, btnPrevYear, btnFirstYear, btnLastYear)
                                            cboYearFilter.ReturnID(sFinYearCode, "Fin_Year_Code")
                                            Return True
                                        End If
                                    End With
                                End If
                            End With
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Upserts one useful-life row keyed by Fin_Period_Code into dtUsefulLife: the first matching
    ''' row is overwritten, otherwise a new row is added. Exceptions are swallowed, so a failure
    ''' midway leaves any columns already assigned in place.
    ''' </summary>
    Public Sub gs_InitializeUsefulLifeTableData(ByRef sFinPeriodCode As String, ByRef dtUsefulLife As DataTable, ByRef iTotalUsefuleLife As Integer, ByRef iPeriodLapsed As Integer, ByRef iRemainUsefulLife As Integer, ByRef numRemainUnrealProf As Double, ByRef chkManualAmt As CheckBox)
        Try
            Dim rowCur As DataRow()

            ' The key is matched as a quoted string literal in the DataTable filter, with embedded
            ' quotes doubled.
            rowCur = dtUsefulLife.Select("Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "'")

            If rowCur.Length > 0 Then
                rowCur(0).Item("TotalUsefulLife") = iTotalUsefuleLife
                rowCur(0).Item("PeriodLapsed") = iPeriodLapsed
                rowCur(0).Item("RemainUsefulLife") = iRemainUsefulLife
                rowCur(0).Item("UPRAmt") = numRemainUnrealProf
                ' The checkbox state is stored as the row's ManualEachPeriod value in both
                ' branches.
                rowCur(0).Item("ManualEachPeriod") = chkManualAmt.Checked

            Else
                Dim rNew As DataRow
                rNew = dtUsefulLife.NewRow
                rNew("Fin_Period_Code") = sFinPeriodCode
                rNew("TotalUsefulLife") = iTotalUsefuleLife
                rNew("PeriodLapsed") = iPeriodLapsed
                rNew("RemainUsefulLife") = iRemainUsefulLife
                rNew("UPRAmt") = numRemainUnrealProf
                rNew("ManualEachPeriod") = chkManualAmt.Checked
                dtUsefulLife.Rows.Add(rNew)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Calls gf_initializeAmortise on the grid first, then appends one grid row per schedule row
    ''' for the given year, in RowIndex order. Cells are written by loop position, which lines up
    ''' with the added rows only when the grid has no rows before the loop.
    ''' </summary>
    Public Function gf_InsertAmortiseData(ByRef dgvAmoSchedule As FMerge_DataGridViewEntry, ByRef lDataSet As DataSet, ByRef strFinYearCode As String) As Boolean
        Try
            Dim rowCur As DataRow()
            Dim rowIndex As Integer

            gf_initializeAmortise(dgvAmoSchedule)
            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Sorting by RowIndex fixes the display order; for example rows with
                            ' RowIndex 3, 1, 2 for the year appear as 1, 2, 3.
                            rowCur = .Select("Fin_Year_Code='" & Replace(strFinYearCode, "'", "''") & "'", "RowIndex")
                            For rowIndex = 0 To rowCur.Length - 1
                                If rowCur.Length > 0 Then
                                    dgvAmoSchedule.Rows.Add()
                                    dgvAmoSchedule.Rows(rowIndex).Cells("RowIndex").Value = rowCur(rowIndex).Item("RowIndex")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("Fin_Period_Code").Value = rowCur(rowIndex).Item("Fin_Period_Code")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("Fin_Year_Code").Value = rowCur(rowIndex).Item("Fin_Year_Code")
                                    ' The schedule's FiscalPeriod column feeds the Period cell
                                    ' here, whereas the disposal grid reads a column named Period.
                                    dgvAmoSchedule.Rows(rowIndex).Cells("Period").Value = rowCur(rowIndex).Item("FiscalPeriod")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("UpBalBf").Value = rowCur(rowIndex).Item("UpBalBf")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("UpAdj").Value = rowCur(rowIndex).Item("UpAdj")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("UpDepn").Value = rowCur(rowIndex).Item("UpDepn")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("DTABalBf").Value = rowCur(rowIndex).Item("DTABalBf")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("DTAAdjDepn").Value = rowCur(rowIndex).Item("DTAAdjDepn")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("DTAAdjTax").Value = rowCur(rowIndex).Item("DTAAdjTax")
                                    dgvAmoSchedule.Rows(rowIndex).Cells("DTAReversal").Value = rowCur(rowIndex).Item("DTAReversal")
                                End If
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Same fill pattern as the amortisation grid, but the source is a caller-held DataTable, so
    ''' there is no table-count check, and the columns are the disposal figures.
    ''' </summary>
    Public Function gf_InsertDispData(ByRef dgvDispSchedule As FMerge_DataGridViewEntry, ByRef dtDispSchedule As DataTable, ByRef strFinYearCode As String) As Boolean

        Try
            Dim rowCur As DataRow()
            Dim rowIndex As Integer

            gf_initializeDispDGV(dgvDispSchedule)
            With dtDispSchedule
                If .Rows.Count > 0 Then
                    ' Filters to the requested year and sorts by RowIndex, exactly as the
                    ' amortisation fill does.
                    rowCur = .Select("Fin_Year_Code='" & Replace(strFinYearCode, "'", "''") & "'", "RowIndex")
                    For rowIndex = 0 To rowCur.Length - 1
                        If rowCur.Length > 0 Then
                            dgvDispSchedule.Rows.Add()
                            dgvDispSchedule.Rows(rowIndex).Cells("RowIndex").Value = rowCur(rowIndex).Item("RowIndex")
                            dgvDispSchedule.Rows(rowIndex).Cells("Fin_Period_Code").Value = rowCur(rowIndex).Item("Fin_Period_Code")
                            dgvDispSchedule.Rows(rowIndex).Cells("Fin_Year_Code").Value = rowCur(rowIndex).Item("Fin_Year_Code")
                            dgvDispSchedule.Rows(rowIndex).Cells("Period").Value = rowCur(rowIndex).Item("Period")
                            dgvDispSchedule.Rows(rowIndex).Cells("GainOnDisp").Value = rowCur(rowIndex).Item("GainOnDisp")
                            dgvDispSchedule.Rows(rowIndex).Cells("PPECost").Value = rowCur(rowIndex).Item("PPECost")
                            dgvDispSchedule.Rows(rowIndex).Cells("AccDepn").Value = rowCur(rowIndex).Item("AccDepn")
                            dgvDispSchedule.Rows(rowIndex).Cells("DTA").Value = rowCur(rowIndex).Item("DTA")
                            dgvDispSchedule.Rows(rowIndex).Cells("TaxExp").Value = rowCur(rowIndex).Item("TaxExp")
                        End If
                    Next
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Applies one enabled state to the year filter and all four navigation buttons together, so
    ''' they never disagree.
    ''' </summary>
    Private Sub gs_EnableGenerateButton(ByRef blnControl As Boolean, ByRef cboYearFilter As FMerge_LookUp, ByRef btnNextYear As Button, ByRef btnPrevYear As Button, ByRef btnFirstYear As Button, ByRef btnLastYear As Button)
        cboYearFilter.Enabled = blnControl
        btnNextYear.Enabled = blnControl
        btnPrevYear.Enabled = blnControl
        btnFirstYear.Enabled = blnControl
        btnLastYear.Enabled = blnControl
    End Sub

    ''' <summary>
    ''' Moves the amortisation view to another year: "&gt;" next, "&lt;" previous, "&lt;&lt;" first,
    ''' "&gt;&gt;" last. The target is the MIN or MAX Fin_Year_Code for the group, and the grid is
    ''' refilled from the cached dsAmortize rather than by regenerating.
    ''' </summary>
    Public Function gf_NextPrevHandler(ByRef strType As String, ByRef cboYearFilter As FMerge_LookUp, ByRef dgvAmoSchedule As FMerge_DataGridViewEntry, ByRef dsAmortize As DataSet) As Boolean

        Try
            Dim dsAmo As DataSet
            Dim sSql As String = ""
            Dim sFinYearCode As String

            ' Shared tail of the query; each branch prefixes SELECT MIN or SELECT MAX so the
            ' bracketed column becomes the aggregate's argument.
            sSql = "(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCOde = '" & GroupId & "'"

            If strType = ">" Then
                ' Next year is the smallest code above the current filter value; for years 1, 2, 3
                ' with 2 selected this gives 3.
                Dim sSqlVal As String = "SELECT MIN" & sSql & " AND Fin_Year_Code > '" & Replace(cboYearFilter.Text("Fin_Year_Code"), "'", "''") & "'"

                sSql = sSqlVal
            ElseIf strType = "<" Then
                ' Previous year is the largest code below the current filter value; with 2
                ' selected this gives 1.
                Dim sSqlVal As String = "SELECT MAX" & sSql & " AND Fin_Year_Code < '" & Replace(cboYearFilter.Text("Fin_Year_Code"), "'", "''") & "'"

                sSql = sSqlVal
            ElseIf strType = "<<" Then
                ' First and last ignore the current filter and take the group's lowest or highest
                ' year code.
                Dim sSqlVal As String = "SELECT MIN" & sSql

                sSql = sSqlVal
            ElseIf strType = ">>" Then
                Dim sSqlVal As String = "SELECT MAX" & sSql

                sSql = sSqlVal
            End If

            ' An aggregate always returns one row, with NULL when there is no further year, so the
            ' row count alone cannot detect the end of the range.
            dsAmo = clsConnection.gf_ExecuteDataset(sSql)

            With dsAmo
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinYearCode = IsDBStrNull(.Rows(0).Item(0))
                            ' An empty year code leaves both the grid and the filter where they
                            ' were, so pressing next on the last year changes nothing.
                            If sFinYearCode <> "" Then
                                ' Rows for the new year come from the schedule cached by the last
                                ' generate; if that year has none, the grid ends up with no rows.
                                gf_InsertAmortiseData(dgvAmoSchedule, dsAmortize, sFinYearCode)
                                cboYearFilter.ReturnID(sFinYearCode, "Fin_Year_Code")
                            End If


                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Disposal counterpart of the amortisation navigation: the same MIN and MAX year lookup, but
    ''' the grid is refilled from dtDispSchedule and the disposal year filter is moved.
    ''' </summary>
    Public Function gf_DispNextPrevHandler(ByRef strType As String, ByRef cboDispYearFilter As FMerge_LookUp, ByRef dgvDispSchedule As FMerge_DataGridViewEntry, ByRef dtDispSchedule As DataTable) As Boolean

        Try
            Dim dsDisp As DataSet
            Dim sSql As String = ""
            Dim sFinYearCode As String

            ' Same query tail as the amortisation handler; the branches below only add the
            ' aggregate and the comparison.
            sSql = "(Fin_Year_Code) FROM M_Year WITH (NOLOCK) WHERE GroupCOde = '" & GroupId & "'"

            If strType = ">" Then
                Dim sSqlVal As String = "SELECT MIN" & sSql & " AND Fin_Year_Code > '" & Replace(cboDispYearFilter.Text("Fin_Year_Code"), "'", "''") & "'"

                sSql = sSqlVal
            ElseIf strType = "<" Then
                Dim sSqlVal As String = "SELECT MAX" & sSql & " AND Fin_Year_Code < '" & Replace(cboDispYearFilter.Text("Fin_Year_Code"), "'", "''") & "'"

                sSql = sSqlVal
            ElseIf strType = "<<" Then
                Dim sSqlVal As String = "SELECT MIN" & sSql

                sSql = sSqlVal
            ElseIf strType = ">>" Then
                Dim sSqlVal As String = "SELECT MAX" & sSql

                sSql = sSqlVal
            End If

            dsDisp = clsConnection.gf_ExecuteDataset(sSql)

            With dsDisp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinYearCode = IsDBStrNull(.Rows(0).Item(0))
                            If sFinYearCode <> "" Then
                                gf_InsertDispData(dgvDispSchedule, dtDispSchedule, sFinYearCode)
                                cboDispYearFilter.ReturnID(sFinYearCode, "Fin_Year_Code")
                            End If


                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Sets the useful-life counters and boxes in one of three ways. With no setup code, the
    ''' remaining-life box becomes the total and nothing has lapsed. For a saved transaction, the
    ''' box is first reset to the total, so the result is the same with remaining equal to total.
    ''' Otherwise the lapsed periods between the start and revised periods are counted and the
    ''' remainder is shown in three boxes.
    ''' </summary>
    Public Sub gs_ComputeUsefulLife(ByRef sFinCode As String, ByRef iTotalUsefuleLife As Integer, ByRef iPeriodLapsed As Integer, ByRef iRemainUsefulLife As Integer, ByRef txtRemainUsefulLife As FMerge_NumberBox, ByRef cboPeriod As FMerge_LookUp, ByRef cboRevisedPeriod As FMerge_LookUp, ByRef txtExistUsefulLife As FMerge_NumberBox, ByRef txtRevisedUsefulLife As FMerge_NumberBox, ByRef blnTransactionSave As Boolean)

        Try
            Dim sSql As String

            If sFinCode = "" Then
                gs_ComputeUsefulLifeDetail(iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife)
            Else
                If blnTransactionSave = True Then
                    ' Resetting the box before the detail step makes the total come from
                    ' iTotalUsefuleLife rather than from whatever the box showed.
                    CType(txtRemainUsefulLife, TextBox).Text = clsExtended.FormatNumber(iTotalUsefuleLife, False)
                    gs_ComputeUsefulLifeDetail(iTotalUsefuleLife, iPeriodLapsed, iRemainUsefulLife, txtRemainUsefulLife)
                Else
                    ' BETWEEN includes both end periods, so one is subtracted: the same period
                    ' gives 0, and a range of 5 periods gives 4 lapsed.
                    sSql = "SELECT COUNT(*) -1 FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " &
                        "      Fin_Period_Code BETWEEN '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND " &
                        "      '" & Replace(cboRevisedPeriod.Text("Fin_Period_Code"), "'", "''") & "'"

                    Dim dsVal As DataSet = clsConnection.gf_ExecuteDataset(sSql)
                    With dsVal
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Assigned straight from the data value; with no row,
                                    ' iPeriodLapsed keeps its incoming value.
                                    iPeriodLapsed = .Rows(0)(0)
                                End If
                            End With
                        End If
                    End With

                    ' Lapsed periods are capped at the total life; for example total 12 with 19
                    ' counted becomes 12, leaving 0 remaining, while 4 counted leaves 8.
                    If iPeriodLapsed > iTotalUsefuleLife Then
                        iPeriodLapsed = iTotalUsefuleLife
                    End If
                    iRemainUsefulLife = iTotalUsefuleLife - iPeriodLapsed
                    CType(txtRemainUsefulLife, TextBox).Text = clsExtended.FormatNumber(iRemainUsefulLife, False)
                    CType(txtExistUsefulLife, TextBox).Text = clsExtended.FormatNumber(iRemainUsefulLife, False)
                    ' The revised life starts equal to the existing remaining life, for the user
                    ' to change.
                    CType(txtRevisedUsefulLife, TextBox).Text = CType(txtExistUsefulLife, TextBox).Text
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Reads both the total and remaining life from the one box's text, relying on implicit
    ''' conversion; non-numeric text throws to the calling method's Catch.
    ''' </summary>
    Private Sub gs_ComputeUsefulLifeDetail(ByRef iTotalUsefuleLife As Integer, ByRef iPeriodLapsed As Integer, ByRef iRemainUsefulLife As Integer, ByRef txtRemainUsefulLife As FMerge_NumberBox)
        iTotalUsefuleLife = CType(txtRemainUsefulLife, TextBox).Text
        iPeriodLapsed = 0
        iRemainUsefulLife = CType(txtRemainUsefulLife, TextBox).Text
    End Sub

    ''' <summary>
    ''' Decides whether a setup may be deleted. Rows in the batch default table always block; rows
    ''' in the monthly table block outright unless blnTransactionSave is True, in which case the
    ''' user confirms with Yes or No. Returns True when no check blocks, and False on any error.
    ''' </summary>
    Public Function gf_ValidateDelete(ByRef sInventoryCode As String, ByRef blnTransactionSave As Boolean) As Boolean
        Try
            Dim sSql As String = ""
            Dim dsValidate As DataSet
            Dim iMessageBoxType As DialogResult

            ' Setting the result first means falling through every check returns True.
            gf_ValidateDelete = True

            dsValidate = New DataSet
            sSql = "SELECT * FROM Trx_InvTranSetup_BatchDefault WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & Replace(sInventoryCode, "'", "''") & "'"

            dsValidate = clsConnection.gf_ExecuteDataset(sSql)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Blocks immediately, so the monthly table is not queried in this
                            ' case.
                            gclsError.gf_ErrorHandler("DeleteSetupValidate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            Return False
                        End If
                    End With
                End If
            End With

            sSql = "SELECT * FROM Trx_InvTran_Monthly_NCI WITH (NOLOCK) WHERE Fin_InvTranSetupCode = '" & Replace(sInventoryCode, "'", "''") & "'"

            dsValidate.Dispose()
            dsValidate = clsConnection.gf_ExecuteDataset(sSql)

            With dsValidate
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' blnTransactionSave chooses between a hard stop and a confirmation
                            ' question for the same dependent rows.
                            If blnTransactionSave = False Then
                                gclsError.gf_ErrorHandler("ValidatedSetupDel", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                Return False
                            Else
                                iMessageBoxType = gclsError.gf_ErrorHandler("ValidatedSetupAdvInterco", MessageBoxButtons.YesNo, MessageBoxIcon.Question, False)
                                ' Only an explicit No blocks; Yes falls through and the default
                                ' True is returned.
                                If iMessageBoxType = DialogResult.No Then
                                    Return False
                                End If
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateDelete = False
        End Try
    End Function


End Class
