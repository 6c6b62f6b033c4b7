' Saves the key financial data screen's choices for one form name into two settings tables. The
' option table and the detail table are each fetched and cleared for sFormName first. Twelve
' option rows are then appended in a fixed order, and the grid's lines go to the detail table.
' Every option row carries the same network flag, company code and form name. Any exception goes
' to the shared error handler instead of reaching the caller.
Imports System.Data
Imports DrateTix
Partial Public Class clsRptFormSetting
    ''' <summary>
    ''' Twelve option rows for the key financial data chart report: the four period options, the
    ''' reporting group and entity, the two chart options and the four chart types; then the ticked
    ''' report lines.
    ''' </summary>
    Public Shared Sub gs_Save_Rpt_KeyFinancialData(ByRef sFormName As String, ByRef rdYearToDate As System.Windows.Forms.RadioButton, _
                                                   ByRef rdMonthly As System.Windows.Forms.RadioButton, ByRef rdQuarterly As System.Windows.Forms.RadioButton, _
                                                   ByRef rdAnalysisYearly As System.Windows.Forms.RadioButton, _
                                                   ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                   ByRef rd2dBarChart As System.Windows.Forms.RadioButton, ByRef rd3dBarChart As System.Windows.Forms.RadioButton, _
                                                   ByRef rdBar As System.Windows.Forms.RadioButton, ByRef rdLine As System.Windows.Forms.RadioButton, _
                                                   ByRef rdCylinder As System.Windows.Forms.RadioButton, ByRef rdPie As System.Windows.Forms.RadioButton, _
                                                   ByRef dgReportList As DrateTix.FMerge_DataGridViewEntry)
        Try
            ' tb, fetched with True, takes the option rows; tbDetail, fetched with False, is
            ' handed to the grid save at the end.
            Dim tb As DataTable = gf_retrieveDataSetTable(True)
            Dim tbDetail As DataTable = gf_retrieveDataSetTable(False)
            Dim iRowCnt As Integer
            ' Both tables are cleared for sFormName before anything is added, so the deletes only
            ' see earlier saves, never the rows written below.
            gs_DeleteExistingData(tb, sFormName)
            gs_DeleteExistingData(tbDetail, sFormName)

            With tb
                ' The bound of 12 must match Case 1 through Case 12. A higher bound would add rows
                ' holding only the three key columns.
                For icount As Integer = 1 To 12
                    .Rows.Add()
                    ' Rows.Add has just appended, so the new row is the last one. With 3 rows left
                    ' after the delete, the add makes 4 and iRowCnt is 3.
                    iRowCnt = .Rows.Count - 1
                    .Rows(iRowCnt).Item("IsNetwork") = clsData.bIsNetwork
                    .Rows(iRowCnt).Item("GroupCode") = gCompanyCode
                    .Rows(iRowCnt).Item("FormName") = sFormName
                    ' The Case numbers fix each control's row position: rows 1 to 4 are the period
                    ' options, 5 and 6 the lookups, and 7 to 12 the chart settings.
                    Select Case icount
                        Case 1
                            gs_AsignCheckBoxRadioButtonData(rdYearToDate, tb, iRowCnt)
                        Case 2
                            gs_AsignCheckBoxRadioButtonData(rdMonthly, tb, iRowCnt)
                        Case 3
                            gs_AsignCheckBoxRadioButtonData(rdQuarterly, tb, iRowCnt)
                        Case 4
                            gs_AsignCheckBoxRadioButtonData(rdAnalysisYearly, tb, iRowCnt)
                        Case 5
                            ' The group lookup passes Fin_BI_ReportingCode, while the entity
                            ' lookup below passes Fin_Entity_Main_Code.
                            gs_AsignFMerge_LookUpData(cboGroup, tb, iRowCnt, "Fin_BI_ReportingCode")
                        Case 6
                            gs_AsignFMerge_LookUpData(cboEntity, tb, iRowCnt, "Fin_Entity_Main_Code")
                        Case 7
                            gs_AsignCheckBoxRadioButtonData(rd2dBarChart, tb, iRowCnt)
                        Case 8
                            gs_AsignCheckBoxRadioButtonData(rd3dBarChart, tb, iRowCnt)
                        Case 9
                            gs_AsignCheckBoxRadioButtonData(rdBar, tb, iRowCnt)
                        Case 10
                            gs_AsignCheckBoxRadioButtonData(rdLine, tb, iRowCnt)
                        Case 11
                            gs_AsignCheckBoxRadioButtonData(rdCylinder, tb, iRowCnt)
                        Case 12
                            gs_AsignCheckBoxRadioButtonData(rdPie, tb, iRowCnt)
                    End Select
                Next
            End With
            ' Runs only after all twelve option rows are built, passing the grid's Select column
            ' and Fin_BI_KeyFinancial_Item_Code along with tbDetail and sFormName.
            gf_SaveDataTableDetail(dgReportList, "Select", tbDetail, sFormName, "Fin_BI_KeyFinancial_Item_Code")
        Catch ex As Exception
            ' Every exception from any step lands here, and the method does not rethrow it.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
