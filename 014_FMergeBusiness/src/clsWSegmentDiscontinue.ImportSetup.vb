' Sets up the screens for discontinued-segment entries in the chart of accounts. It fills an
' import grid with the accounts of one entity, period and segment type, and lists existing entries
' that can be picked for deletion. It also starts the related report and returns the periods that
' report covers. Most methods build a SQL string, run it through gf_ExecuteDataset and bind or
' read the first table; lookup and user text goes through lf_QuoteSqlText or Replace to double
' single quotes, while segmentation code lists go into IN (...) as raw SQL. The radio buttons
' choose the segment type: Business maps to BizSeg and industries, Customer to CustLoc and Assets
' to AssetsLoc, and the last two use countries. The Public methods report failures through
' gclsError and return False, except gf_RetrievePeriodCount, which returns Nothing without a
' message.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsSecurity
Imports FMergeBusiness.clsGeneral
Imports FMergeBusiness.clsExtended
Imports System.text
Imports System.Reflection
Imports DrateTix


Partial Public Class clsWSegmentDiscontinue : Inherits clsWProcessTB

#Region "COA Segment Discontinue Import (101008)"
    ''-Purpose : This function initializes the import grid with the segment discontinue accounts.
    ''-Parameter : Grid

Function gf_ImportInitialize(ByRef dgvSegmentImport As DrateTix.FMerge_DataGridViewEntry, ByVal cboEntity As DrateTix.FMerge_LookUp, ByVal cboPeriod As DrateTix.FMerge_LookUp, _
                        ByRef rbtnBusiness As System.Windows.Forms.RadioButton, ByRef rbtnCustomer As System.Windows.Forms.RadioButton, ByRef rbtnAssets As System.Windows.Forms.RadioButton, _
                        ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef simportMethod As String, ByRef sImportPeriodCode As String) As Boolean

        ' Fills dgvSegmentImport with the accounts for the chosen entity, period and segment type,
        ' then adds three Edit button columns and shows only the one for the checked radio button.
        ' The result starts as True and becomes False only in the Catch, after gclsError has
        ' reported the exception.
        Dim gridDatasetCOAImport As New DataSet
        Dim strQuery, sImportType, sSegmentCode As String
        Dim buttonColumnBusiness As New DataGridViewButtonColumn
        Dim buttonColumnCustomerLocation As New DataGridViewButtonColumn
        Dim buttonColumnAssetsLocation As New DataGridViewButtonColumn


        Try
            With gridDatasetCOAImport
                gf_ImportInitialize = True
                dgvSegmentImport.Columns.Clear()

                ' Each radio button test overwrites sImportType in turn, so if several were
                ' checked the last one wins. If none is checked, sImportType stays Nothing,
                ' concatenates as an empty string and matches only rows whose SegmentType is
                ' empty.
                If rbtnBusiness.Checked = True Then sImportType = "BizSeg"
                If rbtnCustomer.Checked = True Then sImportType = "CustLoc"
                If rbtnAssets.Checked = True Then sImportType = "AssetsLoc"

                ' The pivot result is placed inside IN (...) without quoting, so it must already
                ' be a valid SQL list of codes.
                sSegmentCode = gf_pivotSegmentCode(dtblSegment)

                ' A blank or null segmentation code, import description, import method or import
                ' period acts as a wildcard: a main row that leaves one of them empty matches any
                ' value passed for it. Main rows join the account map on AccSource and EntityCode,
                ' so a mapped account of the entity appears once for each matching main row,
                ' sorted by COA_Code.
                strQuery = "SELECT Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode," & _
                            "M_COA_LevelFour.Fin_COA_Code, COA_Code, " & _
                            "       M_COA_LevelFour.Description, ImportDebit, ImportCredit, Forex_ImportRate, Forex_ImportDebit, Forex_ImportCredit " & _
                            "FROM M_COA_LevelFour WITH (NOLOCK) INNER JOIN Trx_COAMap WITH (NOLOCK) ON " & _
                            "     M_COA_LevelFour.Fin_COA_Code = Trx_COAMap.Fin_COA_Code " & _
                            "     INNER JOIN Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) ON " & _
                            "     Trx_COA_SegmentDiscontinue_Main.AccSource = Trx_COAMap.AccSource AND " & _
                            "     Trx_COA_SegmentDiscontinue_Main.EntityCode = Trx_COAMap.EntityCode " & _
                            "WHERE M_COA_LevelFour.GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' AND " & _
                            "      Trx_COA_SegmentDiscontinue_Main.EntityCode = '" & lf_QuoteSqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                            "      Fin_Period_Code = '" & lf_QuoteSqlText(cboPeriod.Text("Fin_Period_Code")) & "' AND SegmentType = '" & sImportType & "' AND " & _
                            "      ((ISNULL(Fin_SegmentationCode,'') = '') OR (ISNULL(Fin_SegmentationCode,'') IN (" & sSegmentCode & "))) AND " & _
                            "      (ISNULL(ImportDescription,'') = '' OR ISNULL(ImportDescription,'') = '" & sDescription.Replace("'", "''") & "') AND " & _
                            "      (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = '" & Replace(simportMethod, "'", "''") & "') AND " & _
                            "      (ISNULL(ImportPeriod,0) = 0 OR ISNULL(ImportPeriod,0) = '" & Replace(sImportPeriodCode, "'", "''") & "') " & _
                            "ORDER BY COA_Code"
                ' Its first table is bound below. The HeaderText, Width and ReadOnly settings find
                ' columns by their SQL column names, so renaming a column in the query makes those
                ' lookups fail and the method return False.
                gridDatasetCOAImport = gf_ExecuteDataset(strQuery)

                'COA
                With buttonColumnBusiness
                    ' All three button columns read COAMap_Code and show the fixed text Edit.
                    ' Their Name values equal the SegmentType codes, and the visibility switch
                    ' below finds them by those names.
                    .HeaderText = "Business Segment"
                    .Text = "Edit"
                    .Name = "BizSeg"
                    .UseColumnTextForButtonValue = True
                    .DataPropertyName = "COAMap_Code"
                End With

                With buttonColumnCustomerLocation
                    .HeaderText = "Country Location"
                    .Text = "Edit"
                    .Name = "CustLoc"
                    .UseColumnTextForButtonValue = True
                    .DataPropertyName = "COAMap_Code"
                End With

                With buttonColumnAssetsLocation
                    .HeaderText = "Country Assets"
                    .Text = "Edit"
                    .Name = "AssetsLoc"
                    .UseColumnTextForButtonValue = True
                    .DataPropertyName = "COAMap_Code"
                End With

                'Grid Overall
                With dgvSegmentImport
                    ' Clearing again before binding removes any columns left from an earlier call,
                    ' so each call rebuilds the grid. The source is set first so the bound columns
                    ' exist before the button columns, which are appended after them.
                    dgvSegmentImport.Columns.Clear()
                    dgvSegmentImport.DataSource = gridDatasetCOAImport.Tables(0)
                    dgvSegmentImport.Refresh()
                    With dgvSegmentImport.Columns
                        .Add(buttonColumnBusiness)
                        .Add(buttonColumnCustomerLocation)
                        .Add(buttonColumnAssetsLocation)
                    End With

                    'COA
                    dgvSegmentImport.Columns("COA_Code").HeaderText = "Account Code"
                    dgvSegmentImport.Columns("Description").HeaderText = "Description"
                    dgvSegmentImport.Columns("ImportDebit").HeaderText = "Debit"
                    dgvSegmentImport.Columns("ImportCredit").HeaderText = "Credit"
                    dgvSegmentImport.Columns("Forex_ImportRate").HeaderText = "Forex Rate"
                    dgvSegmentImport.Columns("Forex_ImportDebit").HeaderText = "Forex Debit"
                    dgvSegmentImport.Columns("Forex_ImportCredit").HeaderText = "Forex Credit"

                    dgvSegmentImport.Columns("COA_Code").Width = 50
                    dgvSegmentImport.Columns("Description").Width = 180
                    dgvSegmentImport.Columns("ImportDebit").Width = 50
                    dgvSegmentImport.Columns("ImportCredit").Width = 50
                    dgvSegmentImport.Columns("Forex_ImportRate").Width = 50
                    dgvSegmentImport.Columns("Forex_ImportDebit").Width = 50
                    dgvSegmentImport.Columns("Forex_ImportCredit").Width = 50

                    dgvSegmentImport.Columns("COA_Code").ReadOnly = True
                    dgvSegmentImport.Columns("Description").ReadOnly = True
                    dgvSegmentImport.Columns("ImportDebit").ReadOnly = True
                    dgvSegmentImport.Columns("ImportCredit").ReadOnly = True
                    dgvSegmentImport.Columns("Forex_ImportRate").ReadOnly = True
                    dgvSegmentImport.Columns("Forex_ImportDebit").ReadOnly = True
                    dgvSegmentImport.Columns("Forex_ImportCredit").ReadOnly = True

                    ' Fin_SegmentCode and Fin_COA_Code stay in the grid but are hidden, so each
                    ' row still carries them.
                    dgvSegmentImport.Columns("Fin_SegmentCode").Visible = False
                    dgvSegmentImport.Columns("Fin_COA_Code").Visible = False

                    dgvSegmentImport.Columns("ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
                    dgvSegmentImport.Columns("ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat
                    dgvSegmentImport.Columns("Forex_ImportRate").DefaultCellStyle.Format = FinmergeDecimalFormat
                    dgvSegmentImport.Columns("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
                    dgvSegmentImport.Columns("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat


                    ' Only the button column for the checked segment type is visible; for example,
                    ' Customer leaves just CustLoc shown. If no radio button is checked, all three
                    ' stay visible.
                    If rbtnBusiness.Checked = True Then
                        dgvSegmentImport.Columns("BizSeg").Visible = True
                        dgvSegmentImport.Columns("CustLoc").Visible = False
                        dgvSegmentImport.Columns("AssetsLoc").Visible = False
                    End If

                    If rbtnCustomer.Checked = True Then
                        dgvSegmentImport.Columns("BizSeg").Visible = False
                        dgvSegmentImport.Columns("CustLoc").Visible = True
                        dgvSegmentImport.Columns("AssetsLoc").Visible = False
                    End If

                    If rbtnAssets.Checked = True Then
                        dgvSegmentImport.Columns("BizSeg").Visible = False
                        dgvSegmentImport.Columns("CustLoc").Visible = False
                        dgvSegmentImport.Columns("AssetsLoc").Visible = True
                    End If
                End With
            End With

        Catch ex As Exception
            gf_ImportInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''-Purpose : Retrieve available journal code
    ''-Parameter : Grid, ComboBox, radio button

    Function gf_RetrieveAvailableDisSegToDelete(ByRef dgvSegmentExist As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef rbtnBusiness As System.Windows.Forms.RadioButton, _
                                                ByRef rbtnCustomer As System.Windows.Forms.RadioButton, ByRef rbtnAssets As System.Windows.Forms.RadioButton) As Boolean

        ' Lists the existing discontinued-segment entries for the entity and segment type in the
        ' selected period's year, up to that period. It then adds a read-only Segment column
        ' holding segment names and a Select check box column for choosing rows.
        Try
            Dim sSegment As String
            Dim GridSelect As DataGridViewCheckBoxColumn
            Dim GridPeriod As DataGridViewTextBoxColumn
            Dim strQuerry, sFinSegmentationCode, sSegmentOption, sImportType As String
            Dim gridDatasetSegmentDiscontinueExist As DataSet
            Dim i As Integer
            Dim rowSegment As DataGridViewRow

            gridDatasetSegmentDiscontinueExist = New DataSet
            dgvSegmentExist.Columns.Clear()

            ' sSegmentOption is only a display label returned as the SegmentType column, while
            ' sImportType is the code that filters the rows.
            If rbtnBusiness.Checked = True Then
                sImportType = "BizSeg"
                sSegmentOption = "Business Segment"
            End If

            If rbtnCustomer.Checked = True Then
                sImportType = "CustLoc"
                sSegmentOption = "Customer Location"
            End If

            If rbtnAssets.Checked = True Then
                sImportType = "AssetsLoc"
                sSegmentOption = "Assets Location"
            End If

            ' Both halves keep only periods of the selected period's year that are not after the
            ' selected one. The first half takes entries with no import description and no import
            ' period and places them by their own Fin_Period_Code. The second takes entries with a
            ' description and a non-zero journal code and places them by ImportPeriod instead, so
            ' those entries are listed under their import period. DISTINCT removes duplicates only
            ' within each half, and UNION ALL keeps any repeated between them. A missing
            ' segmentation code comes back as 0.
            strQuerry = "SELECT DISTINCT M_Period.Fin_Period_Code, M_Period.FiscalPeriod, ISNULL(ImportDescription,'') AS Description, " & _
                         "                '" & sSegmentOption & "' AS SegmentType, Fin_JournalDiscontinueCode, " & _
                         "                ISNULL(Fin_SegmentationCode,0) AS Fin_SegmentationCode, ISNULL(ImportMethod,'') AS ImportMethod" & _
                         " FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                         "     Trx_COA_SegmentDiscontinue_Main.Fin_Period_Code = M_Period.Fin_Period_Code " & _
                         "WHERE Trx_COA_SegmentDiscontinue_Main.GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' AND " & _
                         "      ISNULL(EntityCode, 0) = '" & lf_QuoteSqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                         "      SegmentType = '" & sImportType & "' AND " & _
                         "      Trx_COA_SegmentDiscontinue_Main.Fin_Period_Code <= '" & lf_QuoteSqlText(cboPeriod.Text("Fin_Period_Code")) & "' AND " & _
                         "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                         "                       WHERE Fin_Period_Code = '" & lf_QuoteSqlText(cboPeriod.Text("Fin_Period_Code")) & "') AND " & _
                         "      ISNULL(ImportDescription,'') = '' AND ISNULL(ImportPeriod,0) = 0 " & _
                         "UNION ALL " & _
                         "SELECT DISTINCT M_Period.Fin_Period_Code, M_Period.FiscalPeriod, ISNULL(ImportDescription,'') AS Description, " & _
                         "                '" & sSegmentOption & "' AS SegmentType, Fin_JournalDiscontinueCode, " & _
                         "                ISNULL(Fin_SegmentationCode,0) AS Fin_SegmentationCode, ImportMethod" & _
                         " FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                         "     ImportPeriod = M_Period.Fin_Period_Code " & _
                         "WHERE Trx_COA_SegmentDiscontinue_Main.GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' AND " & _
                         "      ISNULL(EntityCode, 0) = '" & lf_QuoteSqlText(cboEntity.Text("Fin_Entity_Main_Code")) & "' AND " & _
                         "      SegmentType = '" & sImportType & "' AND ImportPeriod <= '" & lf_QuoteSqlText(cboPeriod.Text("Fin_Period_Code")) & "' AND " & _
                         "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                         "                       WHERE Fin_Period_Code = '" & lf_QuoteSqlText(cboPeriod.Text("Fin_Period_Code")) & "') AND " & _
                         "      ISNULL(ImportDescription,'') <> '' AND Fin_JournalDiscontinueCode <> 0"
            gridDatasetSegmentDiscontinueExist = gf_ExecuteDataset(strQuerry)

            GridSelect = New DataGridViewCheckBoxColumn
            With GridSelect
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            GridPeriod = New DataGridViewTextBoxColumn
            With GridPeriod
                .HeaderText = "Segment"
                .Name = "Segment"
                .ReadOnly = True
            End With

            'Grid Overall
            With dgvSegmentExist
                dgvSegmentExist.Columns.Clear()
                ' Binding first and then adding Segment and Select puts those two columns after
                ' the query columns.
                dgvSegmentExist.DataSource = gridDatasetSegmentDiscontinueExist.Tables(0)
                dgvSegmentExist.Refresh()
                dgvSegmentExist.Columns.Add(GridPeriod)
                dgvSegmentExist.Columns.Add(GridSelect)
                ' The grid is made editable so the Select boxes can be ticked; Segment,
                ' FiscalPeriod and Description are locked by their own ReadOnly settings.
                dgvSegmentExist.ReadOnly = False

                dgvSegmentExist.Columns("Fin_Period_Code").Visible = False
                dgvSegmentExist.Columns("FiscalPeriod").HeaderText = "Fiscal Period"
                dgvSegmentExist.Columns("Fin_JournalDiscontinueCode").Visible = False
                dgvSegmentExist.Columns("Fin_SegmentationCode").Visible = False
                dgvSegmentExist.Columns("SegmentType").HeaderText = "Segment Type"
                dgvSegmentExist.Columns("FiscalPeriod").ReadOnly = True
                dgvSegmentExist.Columns("Description").ReadOnly = True
                dgvSegmentExist.Columns("ImportMethod").HeaderText = "Import Method"

                ' Without the blank new row, Rows.Count equals the number of query rows, so the
                ' loop below visits only real entries.
                dgvSegmentExist.AllowUserToAddRows = False

                If dgvSegmentExist.Rows.Count > 0 Then
                    For i = 0 To (dgvSegmentExist.Rows.Count - 1)
                        rowSegment = dgvSegmentExist.Rows(i)
                        ' The cell value is converted implicitly to text and passed on as the IN
                        ' list; an entry stored without a code arrives here as 0.
                        sFinSegmentationCode = rowSegment.Cells("Fin_SegmentationCode").Value
                        ' sSegment is passed by reference, and the callee resets it to an empty
                        ' string before filling it, so no names carry over from the previous row.
                        gf_RetrieveSegmentRecords(sSegment, sFinSegmentationCode, rbtnBusiness, rbtnCustomer, rbtnAssets)
                        rowSegment.Cells("Segment").Value = sSegment
                    Next
                End If

            End With

            gf_RetrieveAvailableDisSegToDelete = True

        Catch ex As Exception
            gf_RetrieveAvailableDisSegToDelete = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''-Purpose : Retrieve segment for grid
    ''-Parameter : Segment codes, radio button

    Private Function gf_RetrieveSegmentRecords(ByRef sResult As String, ByRef sFinSegmentationCode As String, ByRef rbtnBusiness As System.Windows.Forms.RadioButton, _
                                               ByRef rbtnCustomer As System.Windows.Forms.RadioButton, ByRef rbtnAssets As System.Windows.Forms.RadioButton) As Boolean
        ' Turns a comma-separated list of segmentation codes into their descriptions, joined by a
        ' comma and a space, and returns them through sResult. Business codes are looked up in
        ' M_Industries for the current group; any other type looks in M_Country, which is not
        ' limited by group.
        Try
            Dim strQuery As String
            Dim gridDatasetSegmentRow As DataSet
            Dim rowSegment As DataRow
            Dim tblSegment As DataTable
            Dim i As Integer

            ' Cleared first, so an exception or an empty result leaves an empty string rather than
            ' the caller's earlier value.
            sResult = ""

            If rbtnBusiness.Checked = True Then
                strQuery = "SELECT Description FROM M_Industries WITH (NOLOCK) " & _
                           "WHERE GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' AND Fin_IndustriesCode IN (" & sFinSegmentationCode & ")"
            Else
                strQuery = "SELECT Description FROM M_Country WITH (NOLOCK) " & _
                            "WHERE Fin_CountryCode IN (" & sFinSegmentationCode & ")"
            End If
            gridDatasetSegmentRow = gf_ExecuteDataset(strQuery)

            With gridDatasetSegmentRow
                If .Tables.Count > 0 Then
                    tblSegment = .Tables(0)
                    If tblSegment.Rows.Count > 0 Then
                        For i = 0 To (tblSegment.Rows.Count - 1)
                            rowSegment = tblSegment.Rows(i)
                            ' Each description is followed by a comma, and each one after the
                            ' first is preceded by a space; for rows Retail and Mining, the text
                            ' grows to Retail, and then Retail, Mining, with a trailing comma.
                            If i = 0 Then
                                sResult = sResult & rowSegment("Description") & ","
                            Else
                                sResult = sResult & " " & rowSegment("Description") & ","
                            End If
                        Next
                    End If
                    tblSegment = Nothing
                End If
            End With
            gridDatasetSegmentRow = Nothing

            ' Drops the trailing comma, giving Retail, Mining. The empty-string test prevents
            ' Remove from being called with a negative index when nothing was found.
            If sResult <> "" Then sResult = sResult.Remove(sResult.Length - 1, 1)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the extra inputs the report needs, then loads ValsaNo.dll from the startup folder and
    ''' calls gf_ProcessReport on its clsRptSegmentDiscontinue type by late binding. The call is
    ''' resolved at run time, so the argument count, order and types must match that method's
    ''' parameters. A mismatch, a missing file or a missing type shows up only as an exception here,
    ''' and the method returns False.
    ''' </summary>
    Function gf_InitializeReport(ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                    ByRef rbtnBusiness As System.Windows.Forms.RadioButton, ByRef rbtnCustomer As System.Windows.Forms.RadioButton, _
                                    ByRef rbtnAssets As System.Windows.Forms.RadioButton, ByRef fParentForm As System.Windows.Forms.Form) As Boolean

        Dim aName As AssemblyName
        Dim aAssembly As [Assembly]
        Dim objClsRpt As Object
        Dim objClsRptType As Type
        Dim objForm As New System.Windows.Forms.Form
        Dim ConsolidationPeriod As New DrateTix.FMerge_LookUp
        Dim Level As New DrateTix.FMerge_LookUp
        Dim chkIncludeEndTag As New CheckBox
        Dim chkIncludeNoAmount As New CheckBox

        Try
            '(1052008)
            Call gf_retrieveLookUpPeriod(ConsolidationPeriod, "")
            ' ConsolidationPeriod is set by transaction year type: the current year in Year mode,
            ' the entry whose Fin_Quater_Code is 1 in Quarter mode, and otherwise the entry whose
            ' FiscalPeriod is 1.
            If pgTransactionYearType = "Year" Then
                ConsolidationPeriod.ReturnID(gCurrentYear, "FiscalYear")
                ConsolidationPeriod.Text = gCurrentYear
            ElseIf pgTransactionYearType = "Quarter" Then
                ConsolidationPeriod.ReturnID("1", "Fin_Quater_Code")
            Else
                ConsolidationPeriod.ReturnID("1", "FiscalPeriod")
            End If

            ' Level is a lookup over system parameters of type Level that returns ParameterID, and
            ' it is preset to 4.
            With Level
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "Where ParameterType='Level'"
                .ReturnValue = "ParameterID"
            End With
            Level.Text = 4

            ' These option values are fixed whatever the caller shows: IncludeEndTag is on and
            ' IncludeNoAmount is off.
            chkIncludeEndTag.Checked = True
            chkIncludeNoAmount.Checked = False

            ' Use the AssemblyName to load the assembly.
            aName = New AssemblyName
            ' Setting CodeBase makes Assembly.Load read the file at that path, and the type name
            ' passed to GetType must match the namespace-qualified name inside it.
            aName.CodeBase = Application.StartupPath & "\ValsaNo.dll"
            aAssembly = [Assembly].Load(aName)
            objClsRptType = aAssembly.GetType("ValsaNo.clsRptSegmentDiscontinue")

            objClsRpt = Activator.CreateInstance(objClsRptType)
            CallByName(objClsRpt, "gf_ProcessReport", CallType.Method, objForm, New MelbeTor.Rpt_Container, ConsolidationPeriod, _
                       cboPeriod, cboEntity, Level, chkIncludeEndTag, chkIncludeNoAmount, rbtnBusiness, rbtnCustomer, rbtnAssets, fParentForm)
            gf_InitializeReport = True

        Catch ex As Exception
            gf_InitializeReport = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns the periods of the selected period's year up to the selected one, shaped for the
    ''' transaction year type, with Fin_Period_Code and FiscalPeriod on each row. Unlike the other
    ''' methods, a failure returns Nothing with no message, so callers must test for Nothing.
    ''' </summary>
    Function gf_RetrievePeriodCount(ByRef cboPeriod As DrateTix.FMerge_LookUp) As DataSet
        Dim strQuery As String

        Try
            gf_RetrievePeriodCount = Nothing

            ' In Year mode the CTE keeps each year's highest period code under the name
            ' Fin_Period_Code, so the year of the selected period gives at most one row. Since the
            ' selected period lies in that year, the <= test passes only when it is the year's
            ' last period: with periods 13 to 24, selecting 24 returns the year and selecting 18
            ' returns nothing.
            If pgTransactionYearType = "Year" Then
                strQuery = "WITH #Year(Fin_Year_Code, Fin_Period_Code) AS " & _
                            "    ( " & _
                            "	        SELECT M_Year.Fin_Year_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                            "        FROM M_Year WITH (NOLOCK) LEFT OUTER JOIN M_Period WITH (NOLOCK) ON " & _
                            "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                            "        WHERE M_Period.GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' " & _
                            "        GROUP BY M_Year.Fin_Year_Code " & _
                            "    ) " & _
                            "SELECT Fin_Period_Code, FiscalYear AS FiscalPeriod " & _
                            "FROM #Year INNER JOIN M_Year WITH (NOLOCK) ON #Year.Fin_Year_Code = M_Year.FIn_Year_Code " & _
                            "WHERE M_Year.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                              WHERE Fin_Period_Code = '" & lf_QuoteSqlText(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))) & "') AND " & _
                            "      Fin_Period_Code <= '" & lf_QuoteSqlText(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))) & "'"
            ElseIf pgTransactionYearType = "Quarter" Then
                ' Quarter mode returns one row for each quarter of the year whose last period is
                ' not after the selected one, with the quarter code as FiscalPeriod. For quarters
                ' ending in periods 3, 6, 9 and 12 and a selected period of 7, rows for 3 and 6
                ' come back, ordered by StartDate.
                strQuery = "WITH tblQuarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code) AS " & _
                            "    ( " & _
                            "        SELECT M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code, MAX(M_Period.Fin_Period_Code) AS MaxFinPeriodCode " & _
                            "        FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON " & _
                            "             M_Year.Fin_Year_Code = M_Period.Fin_Year_Code " & _
                            "        WHERE M_Period.GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' " & _
                            "        GROUP BY M_Year.Fin_Year_Code, M_Period.Fin_Quater_Code " & _
                            "    ) " & _
                            "SELECT M_Period.Fin_Period_Code, M_Period.Fin_Quater_Code AS FiscalPeriod " & _
                            "FROM tblQuarter INNER JOIN M_Period WITH (NOLOCK) ON tblQuarter.Fin_Period_Code = M_Period.Fin_Period_Code " & _
                            "WHERE M_Period.Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                            "                                WHERE Fin_Period_Code = '" & lf_QuoteSqlText(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))) & "') AND " & _
                            "      M_Period.Fin_Period_Code <= '" & lf_QuoteSqlText(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))) & "' " & _
                            "ORDER BY StartDate"
            Else
                ' Any other type returns every period of the selected period's year from the first
                ' up to the selected one, ordered by StartDate.
                strQuery = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & lf_QuoteSqlText(gCompanyCode) & "' AND " & _
                                  "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                                  "                       WHERE Fin_Period_Code = '" & lf_QuoteSqlText(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))) & "')  AND " & _
                                  "      Fin_Period_Code <= '" & lf_QuoteSqlText(IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code"))) & "' " & _
                                  "ORDER BY StartDate"
            End If
            gf_RetrievePeriodCount = gf_ExecuteDataset(strQuery)

        Catch ex As Exception
            gf_RetrievePeriodCount = Nothing

        End Try
    End Function

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string, so a missing lookup value becomes an
    ''' empty literal in the SQL. Doubling single quotes keeps the value inside its literal.
    ''' </summary>
    Private Function lf_QuoteSqlText(ByVal vValue As Object) As String
        Return Convert.ToString(vValue).Replace("'", "''")
    End Function

#End Region

End Class
