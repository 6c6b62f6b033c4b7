' Turns the current selections on a report's option controls into saved-setting rows, with one
' shared method per report form. Each method fetches the detail table from
' gf_retrieveDataSetTable(True) and calls gs_DeleteExistingData for the form name. It then appends
' one row per control in a fixed order, stamping each row with the network flag, company code and
' form name before a helper copies the control's value in. Methods that also take a grid fetch the
' header table with gf_retrieveDataSetTable(False), clear it the same way, and pass it to
' gf_SaveDataTableDetail with the grid and a key column. Exceptions from any step go to
' gclsError.gf_ErrorHandler.
Imports System.Data
Imports DrateTix
Partial Public Class clsRptFormSetting
    ''' <summary>
    ''' Stores thirteen rows for the disclosure items report: eight radio buttons, three lookups and
    ''' two check boxes. Row order follows the Select Case, not the parameter list, so
    ''' rdMultipleQuarterly, passed last among the radio buttons, becomes the seventh row, ahead of
    ''' rdAnalysisComparisonYTD.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_DisclosureItems(ByRef sFormName As String, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdYearToDate As System.Windows.Forms.RadioButton, ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, ByRef rdAnalysisQuarterly As System.Windows.Forms.RadioButton, ByRef rdAnalysisComparison As System.Windows.Forms.RadioButton, ByRef rdAnalysisComparisonYTD As System.Windows.Forms.RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef rdMultipleQuarterly As System.Windows.Forms.RadioButton)
        ' Any exception inside this block is reported and not rethrown, so the caller gets no
        ' indication that the save stopped part way.
        Try

            Dim dtDetail As New DataTable
            Dim i As Integer = 0
            ' The DataTable created by New above is replaced here, so the rows below go into the
            ' table returned for the detail (True) side.
            dtDetail = gf_retrieveDataSetTable(True)

            ' Clearing the entries for sFormName happens before any row is added, so the call
            ' cannot touch the rows this save is about to create.
            gs_DeleteExistingData(dtDetail, sFormName)

            With dtDetail
                ' Each pass adds exactly one row, and there is no Case Else. A bound higher than
                ' the number of Case branches leaves rows holding only the three stamp columns,
                ' and a lower bound never stores the last controls.
                For iLoop As Integer = 1 To 13
                    .Rows.Add()
                    ' Rows.Add appends at the end, so Count - 1 is the row just added even when
                    ' the table already held rows. For example, with 4 rows present, the first
                    ' pass gets i = 4 and rdYearToPeriod is mapped into that row.
                    i = .Rows.Count - 1

                    ' The same three stamps are written on every row before the control-specific
                    ' helper fills the rest of it.
                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    ' iLoop picks the control for the current row. The helpers receive the table
                    ' and the index rather than the row, so they must write into dtDetail at
                    ' position i.
                    Select Case iLoop
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtDetail, i)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtDetail, i)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtDetail, i)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtDetail, i)
                        Case 5
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisQuarterly, dtDetail, i)
                        Case 6
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparison, dtDetail, i)
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(rdMultipleQuarterly, dtDetail, i)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisComparisonYTD, dtDetail, i)
                        Case 9
                            ' Group and entity lookups both pass Fin_Entity_Main_Code as the
                            ' column name, while the level lookup passes ParameterID. The column
                            ' name is always the last argument to gs_AsignFMerge_LookUpData.
                            gs_AsignFMerge_LookUpData(cboGroup, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 10
                            gs_AsignFMerge_LookUpData(cboEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 11
                            gs_AsignFMerge_LookUpData(cboLevel, dtDetail, i, "ParameterID")
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtDetail, i)
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtDetail, i)
                    End Select
                Next
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Year-range variant of the disclosure save, with nine rows: three period radio buttons, the
    ''' group, entity and level lookups, then three check boxes, with chkYearLeft as the last row.
    ''' Like the method above, it fetches and fills only the detail table and never fetches the
    ''' header table.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_DisclosureItemsYearRange(ByRef sFormName As String, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdYearToDate As System.Windows.Forms.RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef chkYearLeft As System.Windows.Forms.CheckBox)
        Try

            Dim dtDetail As New DataTable
            Dim i As Integer = 0
            dtDetail = gf_retrieveDataSetTable(True)

            gs_DeleteExistingData(dtDetail, sFormName)

            With dtDetail
                ' Nine passes for nine Case branches. Adding a control needs both a new Case and a
                ' larger bound.
                For iLoop As Integer = 1 To 9
                    .Rows.Add()
                    i = .Rows.Count - 1

                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    Select Case iLoop
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtDetail, i)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtDetail, i)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtDetail, i)
                        Case 4
                            gs_AsignFMerge_LookUpData(cboGroup, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboLevel, dtDetail, i, "ParameterID")
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtDetail, i)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtDetail, i)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkYearLeft, dtDetail, i)
                    End Select
                Next
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub


    ''' <summary>
    ''' Notes report save: fourteen option rows go into the detail table, then dgReportList is
    ''' passed to gf_SaveDataTableDetail together with the header table and the key column
    ''' Fin_Notes_Code.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_NotesReportV2(ByRef sFormName As String, ByRef rdYearToPeriod As System.Windows.Forms.RadioButton, ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdYearToDate As System.Windows.Forms.RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboTransaction As FMerge_LookUp, ByRef cboCategory As FMerge_LookUp, ByRef cboView As FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkCategoryAlternateText As System.Windows.Forms.CheckBox, ByRef chkTranxAlternateText As System.Windows.Forms.CheckBox, ByRef chkShowHideCol As System.Windows.Forms.CheckBox, ByRef chkShowHiddenRow As System.Windows.Forms.CheckBox, ByRef chkShowHiddenDesc As System.Windows.Forms.CheckBox, ByRef dgReportList As FMerge_DataGridViewEntry)
        Try
            Dim dtDetail As New DataTable
            Dim dtHeader As New DataTable
            Dim i As Integer = 0
            dtDetail = gf_retrieveDataSetTable(True)
            ' Both tables are fetched up front. The header table (False) is not filled by the loop
            ' below; it is only handed to gf_SaveDataTableDetail at the end.
            dtHeader = gf_retrieveDataSetTable(False)


            gs_DeleteExistingData(dtDetail, sFormName)
            ' Both tables are cleared before the detail loop runs. If the loop throws, control
            ' jumps to the handler and gf_SaveDataTableDetail is not called.
            gs_DeleteExistingData(dtHeader, sFormName)

            With dtDetail
                ' Fourteen passes: rows 1 to 3 are periods, rows 4 to 8 are lookups, and rows 9 to
                ' 14 are check boxes.
                For iLoop As Integer = 1 To 14
                    .Rows.Add()
                    i = .Rows.Count - 1

                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    Select Case iLoop
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToPeriod, dtDetail, i)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtDetail, i)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtDetail, i)
                        Case 4
                            gs_AsignFMerge_LookUpData(cboGroup, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 6
                            ' Transaction, category and view lookups all pass ParameterID, unlike
                            ' the group and entity lookups above them.
                            gs_AsignFMerge_LookUpData(cboTransaction, dtDetail, i, "ParameterID")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboCategory, dtDetail, i, "ParameterID")
                        Case 8
                            gs_AsignFMerge_LookUpData(cboView, dtDetail, i, "ParameterID")
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtDetail, i)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(chkCategoryAlternateText, dtDetail, i)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(chkTranxAlternateText, dtDetail, i)
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(chkShowHideCol, dtDetail, i)
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkShowHiddenRow, dtDetail, i)
                        Case 14
                            gs_AsignCheckBoxRadioButtonData(chkShowHiddenDesc, dtDetail, i)
                    End Select
                Next
            End With

            ' Runs only after all option rows exist. It receives the grid, the column name
            ' "Select", the header table, the form name and Fin_Notes_Code, and its return value
            ' is not checked.
            gf_SaveDataTableDetail(dgReportList, "Select", dtHeader, sFormName, "Fin_Notes_Code")


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Segment report variant with six rows: three radio buttons, then the entity, group and level
    ''' lookups. Here the entity lookup is row 4 and the group lookup is row 5, the reverse of the
    ''' other methods. Swapping the two Case bodies changes which row holds which lookup.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_SegmentError(ByRef sFormName As String, ByRef rdIndustries As System.Windows.Forms.RadioButton, ByRef rdLocation As System.Windows.Forms.RadioButton, ByRef rdAssets As System.Windows.Forms.RadioButton, ByRef cboEntity As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp)
        Try

            Dim dtDetail As New DataTable
            Dim i As Integer = 0
            dtDetail = gf_retrieveDataSetTable(True)

            gs_DeleteExistingData(dtDetail, sFormName)

            With dtDetail
                ' Six passes for six Case branches. The segment error save has no check boxes and
                ' no grid.
                For iLoop As Integer = 1 To 6
                    .Rows.Add()
                    i = .Rows.Count - 1

                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    Select Case iLoop
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdIndustries, dtDetail, i)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdLocation, dtDetail, i)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdAssets, dtDetail, i)
                        Case 4
                            gs_AsignFMerge_LookUpData(cboEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboGroup, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboLevel, dtDetail, i, "ParameterID")
                    End Select
                Next
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Segment financial statement save: nine option rows, including a segmentation lookup stored
    ''' with the Fin_SegmentationCode column. The grid selection follows, passed to
    ''' gf_SaveDataTableDetail under Fin_CustomReport.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Reports_Segment_FinancialStatement(ByRef sFormName As String, ByRef rdIndustries As System.Windows.Forms.RadioButton, ByRef rdLocation As System.Windows.Forms.RadioButton, ByRef rdAssets As System.Windows.Forms.RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboSegmentation As FMerge_LookUp, ByRef cboLevel As FMerge_LookUp, ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef dgReportList As FMerge_DataGridViewEntry)
        Try
            Dim dtDetail As New DataTable
            Dim dtHeader As New DataTable
            Dim i As Integer = 0
            dtDetail = gf_retrieveDataSetTable(True)
            dtHeader = gf_retrieveDataSetTable(False)


            gs_DeleteExistingData(dtDetail, sFormName)
            gs_DeleteExistingData(dtHeader, sFormName)

            With dtDetail
                For iLoop As Integer = 1 To 9
                    .Rows.Add()
                    i = .Rows.Count - 1

                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    Select Case iLoop
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdIndustries, dtDetail, i)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdLocation, dtDetail, i)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdAssets, dtDetail, i)
                        Case 4
                            gs_AsignFMerge_LookUpData(cboGroup, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 5
                            gs_AsignFMerge_LookUpData(cboEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 6
                            ' This is the only lookup that passes Fin_SegmentationCode. The level
                            ' lookup after it keeps ParameterID.
                            gs_AsignFMerge_LookUpData(cboSegmentation, dtDetail, i, "Fin_SegmentationCode")
                        Case 7
                            gs_AsignFMerge_LookUpData(cboLevel, dtDetail, i, "ParameterID")
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(chkShowDetail, dtDetail, i)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtDetail, i)
                    End Select
                Next
            End With

            ' Uses the same "Select" column name as the notes save, but passes Fin_CustomReport as
            ' the key column.
            gf_SaveDataTableDetail(dgReportList, "Select", dtHeader, sFormName, "Fin_CustomReport")
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Liquidity ratio save: thirteen rows mixing period radio buttons, lookups, a group-result box
    ''' and display radio buttons, then the grid selection under Fin_RatioReport. cboLevel and
    ''' chkRemoveZero are passed after dgReportList but are stored as rows 12 and 13, before the
    ''' grid is saved.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_Liquidity_Ratios(ByRef sFormName As String, ByRef rdYearToDate As System.Windows.Forms.RadioButton, ByRef rdPeriodToDate As System.Windows.Forms.RadioButton, ByRef rdYearToQuarter As System.Windows.Forms.RadioButton, ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef chkGroupResult As System.Windows.Forms.CheckBox, ByRef rd2dBarChart As System.Windows.Forms.RadioButton, ByRef rd3dBarChart As System.Windows.Forms.RadioButton, ByRef rdRatio As System.Windows.Forms.RadioButton, ByRef rdPercentage As System.Windows.Forms.RadioButton, ByRef dgReportList As FMerge_DataGridViewEntry, ByRef cboLevel As FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox)
        Try
            Dim dtDetail As New DataTable
            Dim dtHeader As New DataTable
            Dim i As Integer = 0
            dtDetail = gf_retrieveDataSetTable(True)
            dtHeader = gf_retrieveDataSetTable(False)


            gs_DeleteExistingData(dtDetail, sFormName)
            gs_DeleteExistingData(dtHeader, sFormName)

            With dtDetail
                ' Thirteen passes: rows 1 to 4 are periods, 5 and 6 are lookups, 7 is the
                ' group-result box, 8 to 11 are display radio buttons, 12 is the level and 13 is
                ' remove-zero.
                For iLoop As Integer = 1 To 13
                    .Rows.Add()
                    i = .Rows.Count - 1

                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    Select Case iLoop
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, dtDetail, i)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdPeriodToDate, dtDetail, i)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdYearToQuarter, dtDetail, i)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, dtDetail, i)
                        Case 5
                            gs_AsignFMerge_LookUpData(cboGroup, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(chkGroupResult, dtDetail, i)
                        Case 8
                            ' The chart pair and the ratio/percentage pair take two rows each, one
                            ' per radio button, so every button gets its own row whichever one is
                            ' checked.
                            gs_AsignCheckBoxRadioButtonData(rd2dBarChart, dtDetail, i)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(rd3dBarChart, dtDetail, i)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(rdRatio, dtDetail, i)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(rdPercentage, dtDetail, i)
                        Case 12
                            gs_AsignFMerge_LookUpData(cboLevel, dtDetail, i, "ParameterID")
                        Case 13
                            gs_AsignCheckBoxRadioButtonData(chkRemoveZero, dtDetail, i)
                    End Select
                Next
            End With

            ' Called only after all thirteen detail rows are added; an exception in the loop skips
            ' it.
            gf_SaveDataTableDetail(dgReportList, "Select", dtHeader, sFormName, "Fin_RatioReport")

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Audit adjustment summary save with three rows: the from-entity and to-entity lookups, both
    ''' passing Fin_Entity_Main_Code, and the ChkAll box. No grid or header table is involved.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_AuditAdjustment_Summary(ByRef sFormName As String, ByRef cboFromEntity As FMerge_LookUp, ByRef cboToEntity As FMerge_LookUp, ByRef ChkAll As System.Windows.Forms.CheckBox)
        Try

            Dim dtDetail As New DataTable
            Dim i As Integer = 0
            dtDetail = gf_retrieveDataSetTable(True)

            gs_DeleteExistingData(dtDetail, sFormName)

            With dtDetail
                ' Three passes for three Case branches: row 1 is the from-entity, row 2 the
                ' to-entity, and row 3 ChkAll.
                For iLoop As Integer = 1 To 3
                    .Rows.Add()
                    i = .Rows.Count - 1

                    .Rows(i)("IsNetwork") = clsData.bIsNetwork
                    .Rows(i)("GroupCode") = gCompanyCode
                    .Rows(i)("FormName") = sFormName

                    Select Case iLoop
                        Case 1
                            gs_AsignFMerge_LookUpData(cboFromEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 2
                            gs_AsignFMerge_LookUpData(cboToEntity, dtDetail, i, "Fin_Entity_Main_Code")
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(ChkAll, dtDetail, i)
                    End Select
                Next
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
