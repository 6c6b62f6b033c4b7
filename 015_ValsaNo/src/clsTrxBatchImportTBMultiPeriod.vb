' Re-imports an entity's previously imported trial balances for a range of periods in the current
' fiscal year, one grid row at a time. gf_IntializeForm sets up the lookups and builds one row per
' year, quarter or period. The public gf_IntializeFormDGV then shows only rows in the From–To
' range and fills their rates and stored percentage, and the first gf_Validate overload checks the
' form. For each row, the second gf_Validate overload runs pre-checks and gf_SaveRecord rebuilds
' the period from the earlier import inside one transaction, reporting progress and status in the
' row. pgTransactionYearType, set by gf_IntializeForm, steers the grid and period queries, so that
' call must come first.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsGeneralFunction
Imports FMergeBusiness.clsExtended
Imports System.IO

''' <summary>
''' Inherits clsData, whose GroupId, CurrentYear and TransactionYearType values scope every query in
''' this class to the current group and fiscal year.
''' </summary>
Public Class clsTrxBatchImportTBMultiPeriod
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Holds clsData.TransactionYearType as captured by gf_IntializeForm. "Year", "Quarter" and any
    ''' other value choose between one grid row per fiscal year, per quarter or per period, and
    ''' "Year" also hides the From/To pickers. The grid builder and gf_RetrieveMinPeriodCode branch
    ''' on it, so it is Nothing until gf_IntializeForm has run.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' The same two process-class instances serve every row's validation and save calls for the
    ''' life of this object.
    ''' </summary>
    Dim pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB

    ''' <summary>
    ''' The base-class overrides are empty. The Boolean ones return False and gf_RetrieveRecord
    ''' returns Nothing, so the work is done in the overloads below.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
    End Function

    Public Overrides Function gf_Validate() As Boolean
    End Function

    ''' <summary>
    ''' Prepares the form. It points the entity lookup at the group's entities found in
    ''' Trx_Entity_History with the listed type codes, builds the period grid, loads the three
    ''' period lookups, and labels and shows the From/To pickers according to the year type. The
    ''' auto-post checkbox starts hidden and unchecked, and is shown only when the group profile's
    ''' PostEquityMovement flag is true.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, _
                    ByRef cboToPeriod As DrateTix.FMerge_LookUp, ByRef lblToPeriod As Label, _
                    ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblPeriod As Label, _
                    ByRef chkAutoPostEquityMV As CheckBox) As Boolean
        ' This has to be set first, because gf_IntializeFormDGV and gf_RetrieveMinPeriodCode below
        ' branch on this value.
        pgTransactionYearType = clsData.TransactionYearType
        Dim dsCheck As New DataSet
        Dim sSQL As String

        ' The lookup builds its query from SetQuerry, WhereClause and OrderBy. DISTINCT collapses
        ' the history join, so an entity with several history rows appears once. ReturnValue is
        ' set to the Description column.
        With cboEntity
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT DISTINCT A.Fin_Entity_Main_Code, A.Description FROM M_Entity_Main A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_Entity_History B WITH (NOLOCK) ON " & _
                        "     A.Fin_Entity_Main_Code=B.Fin_Entity_Main_Code "
            .WhereClause = "WHERE Group_Code='" & clsData.GroupId & "' AND B.EntityTypeCode IN (1, 2, 5)"
            .OrderBy = "ORDER BY A.Description"
            .ReturnValue = "Description"
        End With

        ' The grid's columns and rows are rebuilt before the period lookups are loaded; later, the
        ' grid rows rather than the lookups decide which periods are imported.
        Call gf_IntializeFormDGV(dgvDetails)
        '---------------------- For dtpPeriodFrom ----------------------
        gf_retrieveLookUpPeriod(cboPeriod, "")
        ' lblPeriod may be passed as Nothing. The From and To labels below are used without such a
        ' check.
        If Not lblPeriod Is Nothing Then
            lblPeriod.Text = pgTransactionYearType
        End If

        gf_retrieveLookUpPeriod(cboFromPeriod, "")
        lblFromPeriod.Text = "From " & pgTransactionYearType

        '---------------------- For dtpPeriodTo ----------------------
        gf_retrieveLookUpPeriod(cboToPeriod, "")
        lblToPeriod.Text = "To " & pgTransactionYearType

        ' With a yearly type the grid has one row per fiscal year, so the From/To range has
        ' nothing to narrow and the pickers are hidden. Otherwise the From picker is preset to the
        ' code returned by gf_RetrieveMinPeriodCode, which is "0" when no period is found.
        If pgTransactionYearType = "Year" Then
            lblFromPeriod.Visible = False
            cboFromPeriod.Visible = False
            lblToPeriod.Visible = False
            cboToPeriod.Visible = False
        Else
            cboFromPeriod.ReturnID(gf_RetrieveMinPeriodCode(), "Fin_Period_Code")

        End If

        ' The box is reset first, so it stays hidden and unticked unless the group profile row
        ' below exists with its flag true. A missing profile row leaves it hidden.
        chkAutoPostEquityMV.Visible = False
        chkAutoPostEquityMV.Checked = False

        '-- To allow auto post equity movement for multi period TB import module
        sSQL = "SELECT PostEquityMovement FROM M_GroupProfile WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'"
        dsCheck = clsConnection.gf_ExecuteDataset(sSQL)
        With dsCheck
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' The comparison runs under late binding on the stored flag. The checkbox
                        ' is only made visible and stays unchecked until the user ticks it.
                        If .Rows(0)("PostEquityMovement") = True Then
                            chkAutoPostEquityMV.Visible = True
                        End If
                    End If
                End With
            End If
        End With

    End Function

    ''' <summary>
    ''' Finds the period code that the From picker starts at for the current fiscal year and group,
    ''' returning "0" when the query finds no row or throws. For "Quarter", the CTE collapses each
    ''' quarter to its highest period code and latest start date, then takes the quarter whose
    ''' latest start is the year's earliest. With monthly periods whose quarters end in months 3, 6,
    ''' 9 and 12, the first quarter wins and its highest period code comes back, matching the
    ''' Quarter rows the grid shows. Any other type returns the period with the earliest start date
    ''' in the year.
    ''' </summary>
    Private Function gf_RetrieveMinPeriodCode() As String
        Dim sRetVal As String
        Dim rsCheck As DataSet
        Dim sSQL As String
        Dim sCurrentYear As String
        Try
            sRetVal = "0"
            sSQL = ""

            rsCheck = New DataSet
            sCurrentYear = clsData.CurrentYear
            ' Quotes in the year are doubled because the year is concatenated into the SQL text.
            sCurrentYear = sCurrentYear.Replace("'", "''")

            If pgTransactionYearType = "Quarter" Then
                sSQL = ";WITH #Quarter (Fin_Year_Code, FiscalYear, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                       "    ( " & _
                       "        SELECT A.Fin_Year_Code, FiscalYear, Fin_Quater_Code, MAX(Fin_Period_Code) AS MaxFinPeriodCode, " & _
                       "               MAX(B.StartDate) AS MaxStartDate " & _
                       "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                       "        WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                       "        GROUP BY A.Fin_Year_Code, FiscalYear, Fin_Quater_Code " & _
                       "    ) SELECT Fin_Period_Code FROM #Quarter WHERE FiscalYear = '" & sCurrentYear & "' AND " & _
                       "      StartDate = (SELECT MIN(StartDate) FROM #Quarter " & _
                       "                   WHERE FiscalYear = '" & sCurrentYear & "')"
            Else
                sSQL = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                       "     A.Fin_Year_Code = B.Fin_Year_Code WHERE A.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & sCurrentYear & "' AND " & _
                       "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                       "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                       "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                       "                     WHERE FiscalYear = '" & sCurrentYear & "' AND " & _
                       "                           A.GroupCode = '" & clsData.GroupId & "')"
            End If

            rsCheck = clsConnection.gf_ExecuteDataset(sSQL)
            With rsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first column of the first row is taken. If two periods
                            ' shared the minimum start date, which one comes back depends on row
                            ' order.
                            sRetVal = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any failure, including a null first value that can't be assigned to the string,
            ' falls back to "0".
            sRetVal = "0"
        End Try
        Return sRetVal
    End Function

    ''' <summary>
    ''' Builds the nine-column period grid and loads one row per year, quarter or period of the
    ''' current fiscal year in start-date order; it returns False if anything throws. Later code
    ''' addresses cells by column name. The Tag on the FiscalYear, FiscalPeriod and Percentage
    ''' columns carries a database column name. Each row's FiscalYear and FiscalPeriod cells keep
    ''' the year and period codes in their own Tag, which gf_Validate and gf_SaveRecord read back as
    ''' the row's period.
    ''' </summary>
    Private Function gf_IntializeFormDGV(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim bRetVal As Boolean = False
        Dim rsCheck As DataSet
        Dim sSQL As String
        Dim sCurrentYear As String

        Try
            bRetVal = True
            sSQL = ""

            rsCheck = New DataSet
            sCurrentYear = clsData.CurrentYear
            sCurrentYear = sCurrentYear.Replace("'", "''")

            Dim dgv As DrateTix.FMerge_DataGridViewEntry = dgvDetails
            With dgv
                ' Rows are cleared before columns. A failure while clearing columns is ignored, so
                ' the rebuild below still runs.
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' Columns are inserted by position, and the Width lines below address positions 4
                ' to 7. Reordering these inserts therefore changes which column each width applies
                ' to.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Financial Year"
                .Columns(0).Name = "FiscalYear"
                .Columns(0).Tag = "Fin_Year_Code"
                .Columns(0).ReadOnly = True

                ' Quarter and StartDate are hidden but still loaded, because StartDate drives the
                ' From/To filter in the public gf_IntializeFormDGV.
                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Quarter"
                .Columns(1).Name = "Fin_Quater_Code"
                .Columns(1).ReadOnly = True
                .Columns(1).Visible = False

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Financial Period"
                .Columns(2).Tag = "Fin_Period_Code"
                .Columns(2).Name = "FiscalPeriod"
                .Columns(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Start Date"
                .Columns(3).Name = "StartDate"
                .Columns(3).ReadOnly = True
                .Columns(3).Visible = False

                ' Every column is read-only. The rate, percentage, progress and status cells are
                ' written only from code.
                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Closing Rate"
                .Columns(4).Name = "ClosingRate"
                .Columns(4).ReadOnly = True

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Average Rate"
                .Columns(5).Name = "AverageRate"
                .Columns(5).ReadOnly = True

                ' Beige marks a row with no stored percentage. The public overload turns the cell
                ' white once a percentage is filled in.
                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(6).HeaderText = "NCI % of Shareholding"
                .Columns(6).Tag = "PercentageType"
                .Columns(6).Name = "Percentage"
                .Columns(6).ReadOnly = True
                .Columns(6).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(7).HeaderText = "Progress"
                .Columns(7).Name = "Progress"
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "Status"
                .Columns(8).Name = "Status"
                .Columns(8).ReadOnly = True

                .Columns(4).Width = 90
                .Columns(5).Width = 90
                .Columns(6).Width = 90
                .Columns(7).Width = 100
            End With

            ' For "Year", the CTE keeps one row per fiscal year with its highest period code, its
            ' latest start date and 0 as the quarter. The join back to M_Period on that code
            ' supplies the FiscalPeriod name shown, so a twelve-period year yields a single row
            ' labelled with its last period.
            If pgTransactionYearType = "Year" Then
                sSQL = ";WITH #Year(Fin_Year_Code, FiscalYear, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                       "    ( " & _
                       "        SELECT A.Fin_Year_Code, FiscalYear, 0, MAX(Fin_Period_Code) AS MaxFinPeriodCode, " & _
                       "               MAX(B.StartDate) AS MaxStartDate " & _
                       "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                       "        WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                       "        GROUP BY A.Fin_Year_Code, FiscalYear " & _
                       "    ) SELECT A.Fin_Year_Code, FiscalYear, A.Fin_Quater_Code, A.Fin_Period_Code, A.StartDate, FiscalPeriod " & _
                       "FROM #Year A INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "A.Fin_Period_Code = B.Fin_Period_Code " & _
                       "WHERE FIscalYear = '" & sCurrentYear & "' " & _
                       "ORDER BY A.StartDate"


            ElseIf pgTransactionYearType = "Quarter" Then
                ' For "Quarter", the query has the same shape but also groups by quarter. A year
                ' of twelve monthly periods yields four rows, each carrying its quarter's highest
                ' period code and latest start date.
                sSQL = ";WITH #Quarter(Fin_Year_Code, FiscalYear, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                       "    ( " & _
                       "        SELECT A.Fin_Year_Code, FiscalYear, Fin_Quater_Code, MAX(Fin_Period_Code) AS MaxFinPeriodCode, " & _
                       "               MAX(B.StartDate) AS MaxStartDate " & _
                       "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                       "        WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                       "        GROUP BY A.Fin_Year_Code, FiscalYear, Fin_Quater_Code " & _
                       "    ) SELECT A.Fin_Year_Code, FiscalYear, A.Fin_Quater_Code, A.Fin_Period_Code, A.StartDate, FiscalPeriod " & _
                       "FROM #Quarter A INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "A.Fin_Period_Code = B.Fin_Period_Code " & _
                       "WHERE FIscalYear = '" & sCurrentYear & "' " & _
                       "ORDER BY A.StartDate"
            Else
                ' Any other type lists every period of the current year with 0 as the quarter.
                ' Here StartDate is the period's own start, unlike the grouped branches, where it
                ' is the group's latest start.
                sSQL = "SELECT A.Fin_Year_Code, FiscalYear, 0 AS Fin_Quater_Code, Fin_Period_Code, B.StartDate, FiscalPeriod " & _
                       "FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "A.Fin_Year_Code = B.Fin_Year_Code " & _
                       "WHERE B.GroupCode = '" & clsData.GroupId & "' AND FIscalYear = '" & sCurrentYear & "' " & _
                       "ORDER BY B.StartDate"
            End If

            rsCheck = gf_NewExecuteDataset(sSQL)
            With rsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iLoop As Integer = 0 To .Rows.Count - 1
                                ' Rows.Add appends after any existing rows, so iLoop lines up with
                                ' the data row only because the grid was cleared above. Rates
                                ' start at 0 and the percentage starts blank until an entity is
                                ' chosen and the public overload fills them.
                                dgvDetails.Rows.Add()
                                dgvDetails.Rows(iLoop).Cells("FiscalYear").Value = .Rows(iLoop)("FiscalYear")
                                dgvDetails.Rows(iLoop).Cells("FiscalYear").Tag = .Rows(iLoop)("Fin_Year_Code")
                                dgvDetails.Rows(iLoop).Cells("Fin_Quater_Code").Value = .Rows(iLoop)("Fin_Quater_Code")
                                dgvDetails.Rows(iLoop).Cells("FiscalPeriod").Value = .Rows(iLoop)("FiscalPeriod")
                                dgvDetails.Rows(iLoop).Cells("FiscalPeriod").Tag = .Rows(iLoop)("Fin_Period_Code")
                                dgvDetails.Rows(iLoop).Cells("StartDate").Value = .Rows(iLoop)("StartDate")

                                dgvDetails.Rows(iLoop).Cells("ClosingRate").Value = 0
                                dgvDetails.Rows(iLoop).Cells("AverageRate").Value = 0
                                dgvDetails.Rows(iLoop).Cells("Percentage").Value = ""
                            Next
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            bRetVal = False
        End Try
        Return bRetVal
    End Function

    ''' <summary>
    ''' Refreshes the grid for the current picker choices. It resets every row's rate, percentage,
    ''' progress and status cells, then shows only rows whose start date lies between the start
    ''' dates of the From and To periods. If an entity is chosen, it then fills the closing and
    ''' average rates and the stored percentage for each visible row. It leaves cboPeriod positioned
    ''' on the period of the last row it filled, and returns False only if something throws.
    ''' </summary>
    Public Function gf_IntializeFormDGV(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboToPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp) As Boolean

        Try
            gf_IntializeFormDGV = True
            ' iCount advances together with iLoop, so both address the same row.
            Dim iCount As Integer = 0

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iLoop As Integer = 0 To .Rows.Count - 1
                        .Rows(iCount).Cells("ClosingRate").Value = 0
                        .Rows(iCount).Cells("AverageRate").Value = 0
                        .Rows(iCount).Cells("Percentage").Value = ""
                        ' A blank, beige percentage is restored so that a row with no stored
                        ' percentage for a newly chosen entity does not keep the previous entity's
                        ' value.
                        .Rows(iCount).Cells("Percentage").Style.BackColor = Color.Beige
                        .Rows(iCount).Cells("Progress").Value = 0
                        .Rows(iCount).Cells("Status").Value = ""
                        .Rows(iCount).Cells("Status").Style.BackColor = Color.White

                        iCount += 1
                    Next
                End If
            End With


            Dim sStartDate As String
            Dim sEndDate As String
            Dim sFromPeriodCode As String
            Dim sToperiodCode As String
            ' The range filter applies only when both pickers have text. If either is blank, or
            ' either period's start date can't be found, every row is shown.
            If cboFromPeriod.Text.Trim <> "" And cboToPeriod.Text.Trim <> "" Then
                sFromPeriodCode = "0"
                sToperiodCode = "0"
                sStartDate = ""
                sEndDate = ""

                ' cboPeriod acts as a translator. ReturnID is given the picker's text and the
                ' picker's ReturnValue column, and the period code is then read from cboPeriod's
                ' Fin_Period_Code.
                cboPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue)
                sFromPeriodCode = cboPeriod.Text("Fin_Period_Code")

                cboPeriod.ReturnID(cboToPeriod.Text, cboToPeriod.ReturnValue)
                sToperiodCode = cboPeriod.Text("Fin_Period_Code")

                Call pf_GetPeriodDate(sFromPeriodCode, sStartDate)
                Call pf_GetPeriodDate(sToperiodCode, sEndDate)

                If sStartDate <> "" And sEndDate <> "" Then
                    With dgvDetails
                        Dim sFormatDate As String
                        If .Rows.Count > 0 Then
                            For iLoop As Integer = 0 To .Rows.Count - 1
                                ' The cell value is formatted as "dd MMM yyyy" and parsed back.
                                ' This drops any time part, so the value compares like the
                                ' style-106 text from pf_GetPeriodDate. Both bounds are start
                                ' dates: with From starting in month 1 and To in month 3, rows
                                ' starting in months 1 to 3 stay visible and month 4 is hidden. In
                                ' Quarter mode a row's StartDate is the quarter's latest start, so
                                ' a quarter shows only once To reaches its last period.
                                sFormatDate = CDate(.Rows(iLoop).Cells("StartDate").Value).ToString("dd MMM yyyy")
                                If CDate(sFormatDate) >= CDate(sStartDate) And CDate(sFormatDate) <= CDate(sEndDate) Then
                                    .Rows(iLoop).Visible = True
                                Else
                                    .Rows(iLoop).Visible = False
                                End If
                            Next
                        End If
                    End With
                Else
                    With dgvDetails
                        If .Rows.Count > 0 Then
                            For iLoop As Integer = 0 To .Rows.Count - 1
                                .Rows(iLoop).Visible = True
                            Next
                        End If

                    End With
                End If
            Else
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iLoop As Integer = 0 To .Rows.Count - 1
                            .Rows(iLoop).Visible = True
                        Next
                    End If

                End With
            End If

            ' Rates and percentage are fetched only for visible rows. Hidden rows keep the 0 and
            ' blank values set above.
            If cboEntity.Text.Trim <> "" Then
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For iLoop As Integer = 0 To .Rows.Count - 1
                            If .Rows(iLoop).Visible = True Then
                                ' These throwaway controls receive gf_RetrieveCurrency's outputs.
                                ' Only the Text of the two number boxes is copied into the row;
                                ' the code and symbol boxes are discarded.
                                Dim lblFromClosingRateCurrency As New DrateTix.FMerge_NumberBox
                                Dim lblFromAverageRateCurrency As New DrateTix.FMerge_NumberBox

                                Dim txtFromClosingCurrencyCode As New DrateTix.FMerge_TextBox
                                Dim txtFromClosingCurrencySymbol As New DrateTix.FMerge_TextBox
                                Dim txtFromAverageCurrencySymbol As New DrateTix.FMerge_TextBox
                                Dim txtFromAverageCurrencyCode As New DrateTix.FMerge_TextBox

                                ' cboPeriod is positioned on this row's period code, held in the
                                ' FiscalPeriod cell's Tag, before the two rate lookups and the
                                ' percentage lookup read it.
                                cboPeriod.ReturnID(.Rows(iLoop).Cells("FiscalPeriod").Tag, "Fin_Period_Code")
                                gf_RetrieveCurrency(cboEntity, lblFromClosingRateCurrency, txtFromClosingCurrencyCode, txtFromClosingCurrencySymbol, cboPeriod, "Closing")
                                gf_RetrieveCurrency(cboEntity, lblFromAverageRateCurrency, txtFromAverageCurrencyCode, txtFromAverageCurrencySymbol, cboPeriod, "Average")

                                .Rows(iLoop).Cells("ClosingRate").Value = lblFromClosingRateCurrency.Text
                                .Rows(iLoop).Cells("AverageRate").Value = lblFromAverageRateCurrency.Text

                                Dim blnGotImportSubGrpOCIData As Boolean = False
                                Dim numOCISubGrpPercentage As Double = 0
                                ' A stored percentage is shown formatted on a white background.
                                ' With no record, the cell stays blank and beige.
                                pf_GetOCIPercentage(cboEntity, cboPeriod, blnGotImportSubGrpOCIData, numOCISubGrpPercentage)
                                If blnGotImportSubGrpOCIData = True Then
                                    .Rows(iLoop).Cells("Percentage").Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(numOCISubGrpPercentage)
                                    .Rows(iLoop).Cells("Percentage").Style.BackColor = Color.White
                                End If
                            End If
                        Next
                    End If
                End With
            End If

        Catch ex As Exception
            gf_IntializeFormDGV = False

        End Try
    End Function

    ''' <summary>
    ''' Looks up a period's start date and returns it through sDate as text in SQL Server's style
    ''' 106 ("dd mon yyyy"). sDate is cleared first, so no row, a null date or any error leaves it
    ''' empty. Callers test sDate for "" and ignore the Boolean result.
    ''' </summary>
    Private Function pf_GetPeriodDate(ByRef sPeriodCode As String, ByRef sDate As String) As Boolean
        Try
            Dim rsCheck As New DataSet
            Dim sSQL As String
            sDate = ""
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                   "Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "'"
            rsCheck = clsConnection.gf_ExecuteDataset(sSQL)
            With rsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDate = .Rows(0)(0)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Reads the stored import percentage for the entity and for the period that cboPeriod
    ''' currently points at. It uses Trx_OtherCategory_Import rows with a non-empty percentage and
    ''' an ImportType of 'TB' or none. Both outputs are reset first, so no match or a failure leaves
    ''' the flag False and the value 0. If several rows match, only the first row's value is used.
    ''' </summary>
    Private Function pf_GetOCIPercentage(ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                         ByRef blnGotImportSubGrpOCIData As Boolean, _
                                         ByRef numOCISubGrpPercentage As Double) As Boolean
        Try
            Dim rsCheck As New DataSet
            Dim sSQL As String

            blnGotImportSubGrpOCIData = False
            numOCISubGrpPercentage = 0

            sSQL = "SELECT ImportPercentage FROM Trx_OtherCategory_Import WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                   "EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                   "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' AND ISNULL(ImportPercentage,'') <> '' AND " & _
                   "      (ISNULL(ImportType,'') = 'TB' OR ISNULL(ImportType,'') = '')"

            rsCheck = clsConnection.gf_ExecuteDataset(sSQL)
            With rsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnGotImportSubGrpOCIData = True
                            numOCISubGrpPercentage = clsExtended.IsDBNumberNull(.Rows(0)("ImportPercentage"))
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Checks the form as a whole before a batch starts, stopping at the first failure. The five
    ''' setup checks show a message box, the field checks mark the offending control through
    ''' ErrorProvider, and the period checks need both periods to have a start date with From's no
    ''' later than To's. True comes back only when every check passes. An exception is reported
    ''' through gclsError and gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                ByRef cboFromPeriod As DrateTix.FMerge_LookUp, _
                ByRef cboToPeriod As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sFromPeriodCode As String
            Dim sToPeriodCode As String
            Dim sStartDate As String
            Dim sEndDate As String

            ' Errors from a previous attempt are cleared, so only the control that fails now
            ' carries an icon.
            ErrorProvider.Clear()
            gf_Validate = True

            ' Group-level account settings are checked before any field, and each missing setting
            ' ends validation with its own message key.
            If gf_DetermineIsProfitAndLossExists() = False Then
                gclsError.gf_ErrorHandler("ProfitAndLossBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

            If gf_DetermineRetainEarningExists() = False Then
                gclsError.gf_ErrorHandler("RetainedEarningBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

            If gf_DetermineMiscAccExists() = False Then
                gclsError.gf_ErrorHandler("MiscAccCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

            If gf_DetermineExDifferenceExists() = False Then
                gclsError.gf_ErrorHandler("ExDifferenceCodeBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

            If gf_DetermineOpeningMiscAccExists() = False Then
                gclsError.gf_ErrorHandler("MiscAccCodeOpenBlank", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_Validate = False
                Exit Function
            End If

            ' Only the location box gets focus on failure; the entity and period pickers are just
            ' flagged.
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, resourcesError.GetString("InvalidEntity"))
                Return False
            End If

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                Return False
            End If

            If cboFromPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("PeriodBlank"))
                Return False
            End If

            If cboToPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboToPeriod, resourcesError.GetString("PeriodBlank"))
                Return False
            End If

            sFromPeriodCode = "0"
            sToPeriodCode = "0"
            sStartDate = ""
            sEndDate = ""

            ' Unlike the public gf_IntializeFormDGV, this reads the codes straight from the From
            ' and To pickers.
            sFromPeriodCode = cboFromPeriod.Text("Fin_Period_Code")
            sToPeriodCode = cboToPeriod.Text("Fin_Period_Code")

            Call pf_GetPeriodDate(sFromPeriodCode, sStartDate)
            Call pf_GetPeriodDate(sToPeriodCode, sEndDate)

            ' Periods with equal start dates pass, while a From period starting after the To
            ' period fails with EndDateErr on the From picker. A code with no start date found is
            ' reported as PeriodBlank on its own picker, checking From first.
            If sStartDate <> "" And sEndDate <> "" Then
                If CDate(sStartDate) > CDate(sEndDate) Then
                    ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("EndDateErr"))
                    Return False
                End If

            Else
                If sStartDate = "" Then
                    ErrorProvider.SetError(cboFromPeriod, resourcesError.GetString("PeriodBlank"))
                    Return False
                End If

                If sEndDate = "" Then
                    ErrorProvider.SetError(cboToPeriod, resourcesError.GetString("PeriodBlank"))
                    Return False
                End If
            End If

            '-- Pass all the validation. --'
            Return gf_Validate


        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Runs one grid row's pre-import checks and records progress in the row. A hidden row only
    ''' sets blnContinue to False and returns False without touching the row. A rule or duplicate
    ''' failure writes the reason into Status in light goldenrod and sets both blnContinue and
    ''' blnMainContinue to False. From a reset to 0, the steps add 4, 4 and 12, plus 4 more unless
    ''' blnReImport is True. A passing row therefore leaves Progress at 24, or at 20 on a re-import.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                ByRef intRow As Integer, _
                                ByRef blnReImport As Boolean, _
                                ByRef blnMainContinue As Boolean, _
                                ByRef blnContinue As Boolean) As Boolean
        Try
            ' Exit Try jumps to the end with gf_Validate still at its default of False.
            If dgvDetail.Rows(intRow).Visible = False Then
                blnContinue = False
                Exit Try
            End If


            dgvDetail.Rows(intRow).Cells("Progress").Value = 0
            ' Later calls read the period from cboPeriod, so it is positioned here on the row's
            ' period code from the FiscalPeriod Tag.
            cboPeriod.ReturnID(dgvDetail.Rows(intRow).Cells("FiscalPeriod").Tag, "Fin_Period_Code")


            ' Each assignment replaces the previous Status text, so only the last message stays in
            ' the cell, while Progress keeps the running sum.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Perform validation before proceed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4

            dgvDetail.Rows(intRow).Cells("Status").Value = "Determine is the selected file exists"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4

            Dim sStatusBarText As String = ""
            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify the common rules before importing the trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 12

            ' gf_ValidateImportTB returns its failure message through sStatusBarText, which
            ' becomes the row's Status.
            If pclsWProcessTB.gf_ValidateImportTB(cboEntity.Text("Fin_Entity_Main_Code"), _
                cboPeriod.Text("Fin_Period_Code"), 0, True, sStatusBarText, False) = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = sStatusBarText
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' The duplicate check is skipped on a re-import, so an existing trial balance for the
            ' period does not block the row.
            If blnReImport = False Then
                dgvDetail.Rows(intRow).Cells("Status").Value = "Verify trial balance import before"
                dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4

                If pclsWProcessTB.gf_CheckDuplicateTB(cboEntity, cboPeriod) Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBExitsBatchForm")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnMainContinue = False
                    blnContinue = False
                    Exit Try
                End If
            End If

            gf_Validate = True


        Catch ex As Exception
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            blnMainContinue = False
            blnContinue = False
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Re-imports one grid row's period from the trial balance saved by an earlier import and
    ''' recomputes what is derived from it, in one transaction committed only after the audit record
    ''' is written. It snapshots the earlier import before opening the transaction, then runs the
    ''' journal, OCI and trial-balance clearing calls and reloads from the snapshot. Next come the
    ''' mapping, segment and OCI checks, optional equity posting, inserts and recomputes. Every
    ''' failing step rolls back, writes a reason in light goldenrod and sets both continue flags to
    ''' False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef intRow As Integer, _
                                     ByRef sFormName As String, _
                                     ByRef chkAutoPostEquityMV As CheckBox, _
                                     ByRef blnMainContinue As Boolean, _
                                     ByRef blnContinue As Boolean, ByRef strDirectory As String) As Boolean
        Dim blnInTrans As Boolean = False
        Try
            ' These controls are created off-form only to carry values into the process-class
            ' calls. The TB rates come from the row's cells and the directory from strDirectory.
            ' The CF rates and the misc amount are handed to gf_InsertTrialBalance with no value
            ' set here.
            Dim txtDirectoryTB As New DrateTix.FMerge_TextBox
            Dim txtAverageRateTB As New DrateTix.FMerge_NumberBox
            Dim txtClosingRateTB As New DrateTix.FMerge_NumberBox
            Dim txtClosingRateCF As New DrateTix.FMerge_NumberBox
            Dim txtAverageRateCF As New DrateTix.FMerge_NumberBox
            Dim txtMiscAccAmount As New DrateTix.FMerge_NumberBox
            Dim lblOCIPercentage As New DrateTix.FMerge_NumberBox
            Dim dgvDetails As New DrateTix.FMerge_DataGridViewEntry
            Dim dgvErrList As New DrateTix.FMerge_DataGridView
            Dim dsPrevTB As New DataSet
            Dim dsPrevSegment As New DataSet
            Dim dsPrevSegmentYTD As New DataSet
            Dim dsPrevOCI As New DataSet
            Dim iCountSubGrpUpload As Integer

            '---------------------- Trial Balance Import ---------------------
            If dgvDetail.Rows(intRow).Visible = False Then
                blnContinue = False
                Exit Try
            End If
            ' The trailing separator is added because this text is passed as the folder for the
            ' error report written when the COA mapping differs from the effective mapping.
            txtDirectoryTB.Text = strDirectory & "\"
            '############### Retrieve the fields mapping ###############
            pclsWProcessTB.gf_IntializeForm(Nothing, Nothing, Nothing, dgvDetails, Nothing)

            Dim sEntityCode As String = cboEntity.Text("Fin_Entity_Main_Code")
            ' The row's period comes from the FiscalPeriod Tag. The entity comes from the entity
            ' lookup, so one entity serves the whole batch.
            Dim sPeriodCode As String = dgvDetail.Rows(intRow).Cells("FiscalPeriod").Tag
            Dim dtPeriodStartDate As Date = pclsWProcessTB.SearchDate(sPeriodCode)
            ' Rates are taken from the row as filled by the public gf_IntializeFormDGV. Otherwise
            ' they are the 0 set when the grid was built.
            txtAverageRateTB.Text = dgvDetail.Rows(intRow).Cells("AverageRate").Value
            txtClosingRateTB.Text = dgvDetail.Rows(intRow).Cells("ClosingRate").Value

            '--- Retrieve Import Data Before Clean Exchange Reserve.
            If pf_RetrievePreviousImportData(sEntityCode, sPeriodCode, _
                                             dgvDetail, intRow, _
                                             dsPrevTB, dsPrevSegment, _
                                             iCountSubGrpUpload, _
                                             dsPrevSegmentYTD, dsPrevOCI) = False Then
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validation map account code"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

            Dim lblDgvError As New Label '- Not Use - '

            ' From here on, blnInTrans tells the exception handler to roll back. The early exits
            ' above need no rollback because no transaction had begun.
            gf_BeginTrans()
            blnInTrans = True

            Dim sCurrentJournalNo As String '--- Clear Exchange Reserve.--- '
            Dim sCurrentOCINo As String '--- Clear Indirect Journal OCI in the TB Import Table (GroupSegmentOCI) ---'
            Dim sEX2CurrentJournalNo As String '--- Clear Exchange Reserve.--- '

            dgvDetail.Rows(intRow).Cells("Status").Value = "Retrieve the Journal No Before Remove the Foreign Exhange"
            ' When a journal number is found, gf_CalculateForex runs for "TB" and then for "Cash"
            ' with that number. A "0" result means no journal was found, and both calls are
            ' skipped. The later pass, after the insert, uses 0 instead.
            sCurrentJournalNo = pclsWProcessTB.gf_RetrieveAvailableJournalNo(sEntityCode, sPeriodCode)
            If sCurrentJournalNo <> "0" Then
                If pclsWProcessTB.gf_CalculateForex(sEntityCode, sPeriodCode, _
                    txtAverageRateTB, txtClosingRateTB, "TB", sCurrentJournalNo, lblOCIPercentage, dtPeriodStartDate) = False Then
                    gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnMainContinue = False
                    blnContinue = False
                    Exit Try
                End If

                If pclsWProcessTB.gf_CalculateForex(sEntityCode, sPeriodCode, _
                    txtAverageRateTB, txtClosingRateTB, "Cash", sCurrentJournalNo, lblOCIPercentage, dtPeriodStartDate) = False Then
                    gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnMainContinue = False
                    blnContinue = False
                    Exit Try
                End If
            End If

            sEX2CurrentJournalNo = "0"
            ' The EX2 journal follows the same pattern but is looked up by entity and period start
            ' date rather than by period code. A "0" result skips both calls.
            sEX2CurrentJournalNo = pclsWProcessTB.gf_RetrieveEX2JournalNo(sEntityCode, dtPeriodStartDate)
            If sEX2CurrentJournalNo <> "0" Then
                If pclsWProcessTB.gf_CalculateEX2Forex(sEntityCode, sPeriodCode, _
                    txtAverageRateTB, "TB", sEX2CurrentJournalNo, lblOCIPercentage, dtPeriodStartDate) = False Then
                    gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnMainContinue = False
                    blnContinue = False
                    Exit Try
                End If

                If pclsWProcessTB.gf_CalculateEX2Forex(sEntityCode, sPeriodCode, _
                    txtAverageRateTB, "Cash", sEX2CurrentJournalNo, lblOCIPercentage, dtPeriodStartDate) = False Then
                    gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnMainContinue = False
                    blnContinue = False
                    Exit Try
                End If
            End If

            ' The OCI number is passed together with the row's percentage text as shown in the
            ' grid, which is blank when no percentage was stored.
            sCurrentOCINo = pclsWProcessTB.gf_RetrieveAvailableOCINo(sEntityCode, sPeriodCode)
            If pclsWProcessTB.gf_ClearOCIDuplicateTB(sEntityCode, sPeriodCode, dgvDetail.Rows(intRow).Cells("Percentage").Value, sCurrentOCINo) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportClearTBDataFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Process excel file"
            ' This runs after the journal and OCI steps in the same transaction, so a later
            ' failure rolls all of them back together.
            If pclsWProcessTB.gf_ClearDuplicateTB(sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportClearTBDataFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Process previous TB import data"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            ' Rebuilds the period's trial balance and segment data from the snapshot. The
            ' sub-group count from pf_RetrievePreviousImportData is passed along and reused by the
            ' segment checks and by gf_UpdateSegmentMultiPeriod further down.
            If pclsWProcessTB.gf_ImportTrialBalanceMultiplePeriod(dsPrevTB, sEntityCode, sPeriodCode, _
                                                                  iCountSubGrpUpload, dsPrevSegment, dsPrevSegmentYTD) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 2

            ' Mapping is checked against the snapshot's account rows under the source name
            ' "Excel0". Errors go to the throwaway dgvErrList, so the row shows only a fixed
            ' message.
            If pclsWProcessOBTB.gf_TBValidationMultiPeriod(dsPrevTB, dgvErrList, "Excel0", sEntityCode) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = "Incomplete COA mapping."
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessOBTB.gf_ValidateTBExcelFileGotRE(sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBNoRE")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate COA Mapping with Effective COA Mapping"
            Dim dsChangedTB As New DataSet
            Dim iChangedCOACode As Integer = 0
            Dim sReportPath As String = ""

            ' A False result means there is no effective mapping for the period. A True result
            ' with iChangedCOACode above 0 means some codes differ: the second call writes a
            ' report into the directory and returns its path, the work is rolled back, and the
            ' path is shown in Status. Only a count of 0 lets the import go on.
            If pclsWProcessTB.gf_TBValideCOAMapEffectCOAMap(sEntityCode, sPeriodCode, _
                    dsChangedTB, iChangedCOACode) = False Then

                gf_RollbackTrans()

                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("NoEffectCOAonPeriod")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If iChangedCOACode > 0 Then
                pclsWProcessTB.gf_TBValideCOAMapEffectCOAMapSecond(sEntityCode, txtDirectoryTB.Text, sPeriodCode, sReportPath, dsChangedTB)

                gf_RollbackTrans()
                Dim sStatusMsg As String
                sStatusMsg = "System detected that the default COA mapping is different from Effective COA Mapping. " & vbCrLf & _
                            "An error report has been exported to " & sReportPath
                dgvDetail.Rows(intRow).Cells("Status").Value = sStatusMsg
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If


            Dim lblSegmentationText As New Label
            ' Four segment checks run in order: entity segment and then segment, first for the
            ' period and then for YTD, each with the sub-group count. The first failure rolls back
            ' with a message naming which kind failed.
            If pclsWProcessTB.gf_SegmentValidationMultiPeriod(iCountSubGrpUpload, dgvErrList, "EntitySegment", sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                Dim strStatusText As String = resourcesError.GetString("TBImportFailed") & ". " & _
                                              resourcesError.GetString("ErrorEntitySegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strStatusText
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessTB.gf_SegmentValidationMultiPeriod(iCountSubGrpUpload, dgvErrList, "Segment", sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                Dim strStatusText As String = resourcesError.GetString("TBImportFailed") & ". " & _
                                              resourcesError.GetString("ErrorSegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strStatusText
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessTB.gf_SegmentYTDValidationMultiPeriod(iCountSubGrpUpload, dgvErrList, "EntitySegment", sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                Dim strStatusText As String = resourcesError.GetString("TBImportFailed") & ". " & _
                                              resourcesError.GetString("ErrorEntitySegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strStatusText
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessTB.gf_SegmentYTDValidationMultiPeriod(iCountSubGrpUpload, dgvErrList, "Segment", sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                Dim strStatusText As String = resourcesError.GetString("TBImportFailed") & ". " & _
                                              resourcesError.GetString("ErrorSegment")
                dgvDetail.Rows(intRow).Cells("Status").Value = strStatusText
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' OCI rows from the snapshot are validated before
            ' gf_ImportOtherComprehensiveIncomeMultiPeriod imports them with both rates and the
            ' row's percentage.
            If pclsWProcessTB.gf_OCITBValidation(dsPrevOCI.Tables(0), dgvErrList, lblSegmentationText) = False Then
                gf_RollbackTrans()
                Dim strStatusText As String = resourcesError.GetString("TBImportFailed") & ". " & _
                                              resourcesError.GetString("VerifyOCICode")
                dgvDetail.Rows(intRow).Cells("Status").Value = strStatusText
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessTB.gf_ImportOtherComprehensiveIncomeMultiPeriod(sEntityCode, _
                                                                          sPeriodCode, txtClosingRateTB, _
                                                                          txtAverageRateTB, _
                                                                          dgvDetail.Rows(intRow).Cells("Percentage").Value, _
                                                                          dsPrevOCI) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Validate forex setting"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

            ' Fills the scratch grid with the forex data read by gf_ValidateEquityExRate and the
            ' trial-balance validations below. Its Boolean result is not checked.
            pclsWProcessOBTB.gf_InitializeOBTBForex(dgvDetails, sEntityCode, "TB", False, sPeriodCode, False, Date.MinValue)

            '---- Post Equity Movement
            If chkAutoPostEquityMV.Checked = True Then
                Dim dsSystemGenerate As New DataSet
                Dim dgvDataEntry As New DrateTix.FMerge_DataGridViewEntry
                pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvDataEntry, Nothing, Nothing, Nothing)
                pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvDataEntry, sEntityCode, sPeriodCode, Nothing, "MonthlyTB", False, dsSystemGenerate, False)
                Dim drGet() As DataRow
                drGet = dsSystemGenerate.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")
                If dsSystemGenerate Is Nothing = False Then
                    dgvDataEntry.AllowUserToAddRows = True
                    dgvDataEntry.Rows.Clear()
                    dgvDataEntry.SuspendLayout()
                    ' Grid cells are filled by position. Cell 1 takes COA_Code and cell 2 takes
                    ' the fourth source column as text. Cells 3 and 4 take the second and third
                    ' source columns, rounded by FormatNumber to five decimals. When drGet is
                    ' empty, no data rows are added.
                    For iLoop As Integer = 0 To drGet.Length - 1
                        With dgvDataEntry
                            .Rows.Add()
                            .Rows(iLoop).Cells(1).Value = IsDBStrNull(drGet(iLoop).Item("COA_Code"))
                            .Rows(iLoop).Cells(2).Value = drGet(iLoop).Item(3).ToString

                            .Rows(iLoop).Cells(3).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drGet(iLoop).Item(1).ToString), 5))
                            .Rows(iLoop).Cells(4).Value = DrateTix.clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drGet(iLoop).Item(2).ToString), 5))

                        End With
                    Next
                    dgvDataEntry.ResumeLayout()
                End If
                pclsWProcessOBTB.gs_PostEquityMovement(dgvDataEntry, dgvDetails, txtClosingRateTB, "TB", sEntityCode, sPeriodCode)
                dgvDataEntry.Dispose()

            End If

            ' A non-zero result here, or a count above 0 from either trial-balance validation
            ' below, rolls the period back. These checks run after the optional equity posting.
            If pclsWProcessOBTB.gf_ValidateEquityExRate(dgvDetails) <> 0 Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportForexTBInsertFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessOBTB.gf_TrialBalanceValidationSec(dgvDetails, sEntityCode, sPeriodCode, Nothing, "MonthlyTB", False, Nothing, False) > 0 Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("VerifyImportOBTBError")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessOBTB.gf_TrialBalanceValidationThird(dgvDetails, Nothing, sEntityCode, sPeriodCode, Nothing, txtClosingRateTB, "MonthlyTB") > 0 Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("VerifyImportOBTBError")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' The snapshot's OCI rows are checked a second time, now after the forex and equity
            ' steps, and a failure shows only a fixed message.
            If pclsWProcessTB.gf_OCITBValidation(dsPrevOCI.Tables(0), dgvErrList, lblDgvError) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("VerifyOCICode")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            '################ Calculate the Import Trial Balance ###############
            dgvDetail.Rows(intRow).Cells("Status").Value = "Compute the imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

            ' The order here is trial balance, its segmentation, then the unallocated or
            ' unclassified lines, then the exchange-reserve calculations. Those calculations pass
            ' journal number 0 rather than the number found before the clearing.
            If pclsWProcessTB.gf_InsertTrialBalance(sEntityCode, sPeriodCode, txtAverageRateTB, txtClosingRateTB, _
                                                    txtClosingRateCF, txtAverageRateCF, txtMiscAccAmount) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Trial balance "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessTB.gf_InsertTrialBalanceSegmentation(sEntityCode, sPeriodCode, _
                                                    txtAverageRateTB, txtClosingRateTB) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Trial balance "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Import unallocated or unclassified data"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8

            If pclsWProcessTB.gf_InsertUnclasifiedUnallocatedTrialBalance(sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Unallocated "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve TB"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            If pclsWProcessTB.gf_CalculateForex(sEntityCode, sPeriodCode, _
                txtAverageRateTB, txtClosingRateTB, "TB", 0, lblOCIPercentage, dtPeriodStartDate) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve Cash Flow "
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            If pclsWProcessTB.gf_CalculateForex(sEntityCode, sPeriodCode, _
                txtAverageRateTB, txtClosingRateTB, "Cash", 0, lblOCIPercentage, dtPeriodStartDate) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' The EX2 calculation for "TB" and "Cash" runs only when the entity's weighted P&L
            ' setting is on, and it passes "0" as the journal number.
            With pclsWProcessTB
                If .gf_RetrieveWeightedPLSetting(sEntityCode) = True Then
                    If .gf_CalculateEX2Forex(sEntityCode, sPeriodCode, _
                        txtAverageRateTB, "TB", "0", lblOCIPercentage, dtPeriodStartDate) = False Then
                        gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        blnMainContinue = False
                        blnContinue = False
                        Exit Try
                    End If

                    If .gf_CalculateEX2Forex(sEntityCode, sPeriodCode, _
                        txtAverageRateTB, "Cash", "0", lblOCIPercentage, dtPeriodStartDate) = False Then
                        gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        blnMainContinue = False
                        blnContinue = False
                        Exit Try
                    End If
                End If
            End With

            dgvDetail.Rows(intRow).Cells("Status").Value = "Calculate the Foreign Exchange Reserve Movement "
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 8
            ' gf_CalculateEX and then gf_ImportOCITB follow, each with "0" as its final argument,
            ' like the other recompute calls.
            If pclsWProcessOBTB.gf_CalculateEX(sEntityCode, sPeriodCode, txtClosingRateTB, "0") = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- Exchange Reserve "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            If pclsWProcessTB.gf_ImportOCITB(sEntityCode, sPeriodCode, dgvDetail.Rows(intRow).Cells("Percentage").Value, "0") = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed") & "- OCI "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' Neither result is checked. Rounding differences use the txtMiscAccAmount box handed
            ' to gf_InsertTrialBalance, and segments are updated with the sub-group count from the
            ' snapshot.
            pclsWProcessTB.gf_CalculateRoundDiff(sEntityCode, sPeriodCode, txtMiscAccAmount)
            pclsWProcessTB.gf_UpdateSegmentMultiPeriod(iCountSubGrpUpload, sEntityCode, sPeriodCode)
            '################ End ###############
            dgvDetail.Rows(intRow).Cells("Status").Value = "Verify imported trial balance"
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value + 4

            ' The balance check runs after everything has been inserted and recomputed, and a
            ' failure rolls the whole period back.
            If pclsWProcessTB.ValidationImportTB(sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("ImportedTBNotBalance") & " "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            dgvDetail.Rows(intRow).Cells("Status").Value = "Generate Dividend Journal"
            ' Progress is reassigned to itself here, so this step adds nothing. On failure,
            ' Progress is reset to 0 and Status shows the text that gf_CalculateDiv put in
            ' sJournalNo.
            dgvDetail.Rows(intRow).Cells("Progress").Value = dgvDetail.Rows(intRow).Cells("Progress").Value

            Dim sJournalNo As String = ""

            If pclsWProcessOBTB.gf_CalculateDiv(Nothing, cboEntity, sPeriodCode, sJournalNo) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Progress").Value = 0
                dgvDetail.Rows(intRow).Cells("Status").Value = sJournalNo
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If


            dgvDetail.Rows(intRow).Cells("Status").Value = "Update L5L4 information to table"
            If pclsWProcessTB.gf_UpdateTrialBalanceL5L4(sEntityCode, sPeriodCode) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' Yearly figures are computed after the L5L4 update, with 0 as the first and last
            ' arguments.
            If pclsWProcessOBTB.gf_CalculateYearly(0, sEntityCode, sPeriodCode, 0) = False Then
                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportFailed")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            '------------ Track the import audit -----------
            Dim sYear As String = ""
            ' The audit row records the form name, the entity text, and the year and period names
            ' split from the period code by gs_RetrieveFinancialYearNPeriod, with the action
            ' "Import". It is written inside the transaction, so a failure here undoes the whole
            ' period.
            Dim sPeriod As String = ""
            clsExtended.gs_RetrieveFinancialYearNPeriod(sPeriodCode, sYear, sPeriod)
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", _
                                               cboEntity.Text.Trim, "", "", sYear, sPeriod, "", _
                            "Import", True, "") = False Then

                gf_RollbackTrans()
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("ImportedTBNotBalance") & " "
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                blnMainContinue = False
                blnContinue = False
                Exit Try
            End If

            ' Status and progress are set before the commit. If gf_CommitTrans throws, the handler
            ' below rolls back and replaces Status with the exception message.
            dgvDetail.Rows(intRow).Cells("Status").Value = "Completed"
            dgvDetail.Rows(intRow).Cells("Progress").Value = 100
            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LimeGreen
            gf_CommitTrans()


        Catch ex As Exception
            ' The rollback is guarded, so an exception before gf_BeginTrans does not roll back a
            ' transaction that was never opened.
            If blnInTrans Then
                gf_RollbackTrans()
            End If
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            blnMainContinue = False
            blnContinue = False
        End Try
    End Function

    ''' <summary>
    ''' Loads what an earlier import saved for the entity and period, returning False with a reason
    ''' in the row when prerequisites are missing. A stored procedure returns counts in its first
    ''' row. No earlier trial balance, or a non-zero iCountTBNoL5Desc, stops here. The account rows,
    ''' period and YTD segment rows and OCI rows are then read into the ByRef datasets, and
    ''' iCountSubGrpUpload is passed back for gf_SaveRecord's segment steps. Any exception gives
    ''' False with no status written.
    ''' </summary>
    Private Function pf_RetrievePreviousImportData(ByRef sEntityCode As String, ByRef sPeriodCode As String, _
                                                   ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef intRow As Integer, _
                                                   ByRef lDSPrevTBImport As DataSet, ByRef lDSPrevTBImportSegment As DataSet, _
                                                   ByRef iCountSubGrpUpload As Integer, _
                                                   ByRef lDSPrevTBImportSegmentYTD As DataSet, _
                                                   ByRef lDSPrevTBImportOCI As DataSet) As Boolean
        Try
            Dim lDSSP As DataSet
            Dim lParamGroupCode As SqlParameter
            Dim lParamEntityCode As SqlParameter
            Dim lParamPeriodCode As SqlParameter

            lDSSP = New DataSet
            Dim sStoredProcedureName As String
            pf_RetrievePreviousImportData = True

            ' Lets the form repaint, so status text written by earlier steps shows before the
            ' stored procedure call blocks the UI thread.
            System.Windows.Forms.Application.DoEvents()

            ' Call the Stored Procedure
            sStoredProcedureName = "Movement_TBImport_InitializePrevImportData"

            ' All three parameters are typed Int, and the string codes are converted when the
            ' command runs. A non-numeric code therefore raises an error, and the catch returns
            ' False.
            lParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            lParamEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            lParamPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            lParamGroupCode.Value = clsData.GroupId
            lParamEntityCode.Value = sEntityCode
            lParamPeriodCode.Value = sPeriodCode

            lDSSP = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProcedureName, lParamGroupCode, lParamEntityCode, _
                                                     lParamPeriodCode)

            Dim iCountTBData As Integer
            Dim iCountTBNoL5Desc As Integer
            Dim iCountSubGrpUploadYTD As Integer
            Dim iCountTBNoOCIDesc As Integer

            ' If the procedure returns no table or no row, every count stays 0, so the
            ' no-earlier-import check below fails the row. The sub-group count is read from the
            ' column named iiCountSubGrpUpload.
            With lDSSP
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iCountTBData = .Rows(0).Item("iCountTBData")
                            iCountTBNoL5Desc = .Rows(0).Item("iCountTBNoL5Desc")
                            iCountSubGrpUpload = .Rows(0).Item("iiCountSubGrpUpload")
                            iCountSubGrpUploadYTD = .Rows(0).Item("iCountSubGrpUploadYTD")
                            iCountTBNoOCIDesc = .Rows(0).Item("iCountTBNoOCIDesc")
                        End If
                    End With
                End If
            End With

            '############ Import trial balance Validation ###########
            If iCountTBData = 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("NoTBImportB4")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                pf_RetrievePreviousImportData = False
                Exit Try
            End If

            If iCountTBNoL5Desc <> 0 Then
                dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportNoL5Desc")
                dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                pf_RetrievePreviousImportData = False
                Exit Try
            End If

            Dim sSQL As String

            ' Rows with AccSource 'Fin999' or '0001' are left out here and in both segment
            ' queries, so they are not part of the rebuilt data.
            sSQL = "SELECT AccSource, AccSourceSaveDesc, Debit, Credit FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                   "EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "      Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND AccSource NOT IN ('Fin999', '0001') ORDER BY AccSource"
            lDSPrevTBImport = clsConnection.gf_ExecuteDataset(sSQL)

            '--- Retrieve Group Segment History ---'
            sSQL = ";WITH tblTemp(Fin_COA_Code, AccSource, AccSourceSaveDesc, SegmentType, Fin_SegmentCode, " & _
                   "              SegmentCode, SegmentDescription, Debit, Credit) AS " & _
                   "    ( " & _
                   "        SELECT AccSource AS Fin_COA_Code, AccSource, AccSourceSaveDesc, SegmentType, " & _
                   "               Fin_SegmentCode, IndustriesCode, C.Description, B.Debit, B.Credit " & _
                   "        FROM Trx_TBImport A WITH (NOLOCK) INNER JOIN Trx_TBImport_GroupSegment B WITH (NOLOCK) ON  " & _
                   "            A.Fin_TBImport_Trx_Code = B.Fin_TBImport_Trx_Code " & _
                   "             INNER JOIN M_Industries C WITH (NOLOCK) ON Fin_SegmentCode = Fin_IndustriesCode " & _
                   "        WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "              Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND AccSource NOT IN ('Fin999', '0001') AND SegmentType = 'Biz' " & _
                   "        UNION ALL " & _
                   "        SELECT AccSource AS Fin_COA_Code, AccSource, AccSourceSaveDesc, SegmentType, " & _
                   "               Fin_SegmentCode, CountryCode, C.Description, B.Debit, B.Credit " & _
                   "        FROM Trx_TBImport A WITH (NOLOCK) INNER JOIN Trx_TBImport_GroupSegment B WITH (NOLOCK) ON  " & _
                   "            A.Fin_TBImport_Trx_Code = B.Fin_TBImport_Trx_Code " & _
                   "             INNER JOIN M_Country C WITH (NOLOCK) ON Fin_SegmentCode = Fin_CountryCode " & _
                   "        WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "              Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND AccSource NOT IN ('Fin999', '0001') AND SegmentType <> 'Biz' " & _
                   "    ) SELECT * FROM tblTemp ORDER BY SegmentType, AccSource"
            ' The segment query joins each segment line to M_Industries when SegmentType is 'Biz'
            ' and to M_Country otherwise. It returns that code and description as SegmentCode and
            ' SegmentDescription, repeats AccSource as Fin_COA_Code, and orders by type and then
            ' account.
            lDSPrevTBImportSegment = gf_ExecuteDataset(sSQL)

            '--- Retrieve Group Segment YTD History ---'
            sSQL = ";WITH tblTemp(Fin_COA_Code, AccSource, AccSourceSaveDesc, SegmentType, Fin_SegmentCode, " & _
                   "              SegmentCode, SegmentDescription, Debit, Credit) AS " & _
                   "    ( " & _
                   "        SELECT AccSource AS Fin_COA_Code, AccSource, '', SegmentType, Fin_SegmentCode, " & _
                   "               IndustriesCode, C.Description, Debit, Credit " & _
                   "        FROM Trx_TBImport_GroupSegmentYTD A WITH (NOLOCK) " & _
                   "             INNER JOIN M_Industries C WITH (NOLOCK) ON Fin_SegmentCode = Fin_IndustriesCode " & _
                   "        WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "              Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND AccSource NOT IN ('Fin999', '0001') AND SegmentType = 'Biz' " & _
                   "        UNION ALL " & _
                   "        SELECT AccSource AS Fin_COA_Code, AccSource, '', SegmentType, Fin_SegmentCode, CountryCode, " & _
                   "               C.Description, Debit, Credit " & _
                   "        FROM Trx_TBImport_GroupSegmentYTD A WITH (NOLOCK) " & _
                   "             INNER JOIN M_Country C WITH (NOLOCK) ON Fin_SegmentCode = Fin_CountryCode " & _
                   "        WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "              Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND AccSource NOT IN ('Fin999', '0001') AND SegmentType <> 'Biz' " & _
                   "    ) SELECT * FROM tblTemp ORDER BY SegmentType, AccSource"
            ' The YTD query has the same shape but reads Trx_TBImport_GroupSegmentYTD without the
            ' Trx_TBImport join, so AccSourceSaveDesc comes back empty.
            lDSPrevTBImportSegmentYTD = gf_ExecuteDataset(sSQL)

            ' Both extra rules apply only when iCountSubGrpUpload is non-zero: YTD segment rows
            ' must exist, and iCountTBNoOCIDesc must be 0. With a zero count, neither rule is
            ' checked.
            If iCountSubGrpUpload <> 0 Then
                ''--- For Entity MFRS Only ---''
                If iCountSubGrpUploadYTD = 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportNoYTDSegment")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    pf_RetrievePreviousImportData = False
                    Exit Try
                End If
            End If

            If iCountSubGrpUpload <> 0 Then
                ''--- Validation finished: Entity should Import OCI. ---''
                If iCountTBNoOCIDesc <> 0 Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = resourcesError.GetString("TBImportNoOCIDesc")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    pf_RetrievePreviousImportData = False
                    Exit Try
                End If
            End If

            ' OCI lines use the same filter as pf_GetOCIPercentage. ISNULL gives 0 for missing
            ' amounts and '' for a description with no matching Trx_OtherSubCategory row, since
            ' the LEFT JOIN keeps such lines. gf_SaveRecord reads Tables(0) of this result twice.
            sSQL = "SELECT A.OtherSubCategoryCode AS Code, ISNULL(B.Description,'') AS [Desc], ISNULL(ImportDebit,0) AS Debit, " & _
                   "       ISNULL(ImportCredit,0) AS Credit, ISNULL(Import_MI,0) AS MI, ISNULL(Import_Tax,0) AS Tax " & _
                   "FROM Trx_OtherCategory_Import A WITH (NOLOCK) LEFT JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                   "     A.OtherSubCategoryCode = ISNULL(B.OtherSubCategoryCode,'') " & _
                   "WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                   "      Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "' AND ISNULL(ImportPercentage,'') <> '' AND " & _
                   "      (ISNULL(ImportType,'') = 'TB' OR ISNULL(ImportType,'') = '')"

            lDSPrevTBImportOCI = gf_ExecuteDataset(sSQL)

        Catch ex As Exception
            pf_RetrievePreviousImportData = False
        End Try
    End Function
End Class
