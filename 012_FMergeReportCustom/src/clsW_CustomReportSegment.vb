' Sets up and saves "Segment" custom report definitions for a Windows Forms screen. One
' gf_IntializeForm overload fills a grid with the group's existing Segment reports, each with a
' tick box, and builds the empty column layout of the criteria grid. The other lists segment
' disclosure headers and ticks those already linked to a report. gf_SaveRecord writes the report
' header, audit row, detail rows, extra data and header links inside one transaction, and commits
' only if every step succeeds. The shared clsW_CustomReport instance supplies the old report code
' and writes the detail and extra rows; pf_CustomizeCapitalExpenditure writes the header links.
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsCompute
Imports DrateTix
Imports System.Windows.Forms
Imports System.Drawing

Public Class clsW_CustomReportSegment
    Inherits clsData

    ''' <summary>
    ''' Helper that gf_SaveRecord uses to read the stored report code and to write detail and extra
    ''' rows; the constructor creates it, so it is set for the object's whole life.
    ''' </summary>
    Private pclswCustomReport As clsW_CustomReport

    Public Sub New()
        pclswCustomReport = New clsW_CustomReport()
    End Sub

    ''' <summary>
    ''' The parameterless base overrides have empty bodies, so each returns its type's default
    ''' (False, or Nothing for the DataSet); the overloads below do the actual work.
    ''' </summary>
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
    ''' Binds the Segment reports of the current GroupId to dgObject with an unbound Select column,
    ''' then rebuilds dgCriteria as an eleven-column entry grid whose column names gf_SaveRecord
    ''' later reads cell by cell.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As FMerge_DataGridViewEntry, ByRef dgCriteria As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim sCriteriaSQL As String
            sCriteriaSQL = "Finproc_Trx_Custom_Report_MainSelect"
            Dim Param1, Param2 As SqlClient.SqlParameter
            Param1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            Param2 = New SqlClient.SqlParameter("@RptType", SqlDbType.NVarChar, 20)

            Param1.Value = GroupId
            Param2.Value = "Segment"
            Dim dataset As DataSet
            dataset = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sCriteriaSQL, Param1, Param2)

            ' A grid bound to a DataTable shows rows through its DefaultView, so only rows with
            ' Custom_Rpt_Group=1 appear; gf_SaveRecord always saves that group as 1, so saved
            ' reports show up here.
            dataset.Tables(0).DefaultView.RowFilter() = "Custom_Rpt_Group=1"
            With dgObject
                ' Clearing first drops the Select column added by an earlier call, so a repeat
                ' call does not leave a second tick-box column behind the rebound data.
                .Columns.Clear()

                .DataSource = dataset.Tables(0)
                ' Each hidden name must be a column of the procedure's result; a missing name
                ' makes the lookup return Nothing and the property set throws into the Catch
                ' below.
                .Columns("Fin_CustomReport").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Custom_Rpt_Description").Visible = False
                .Columns("Custom_Rpt_Group").Visible = False
                .Columns("Custom_Rpt_Type").Visible = False
                .Columns("Custom_Rpt_Publish").Visible = False
                .Columns("AssemblyName").Visible = False
                .Columns("LoginId").Visible = False
                .Columns("Fin_UpdateTimeStamp").Visible = False
                .Columns("Custom_Rpt_Code").HeaderText = "Report Code"
                .Columns("Custom_Rpt_Code").ReadOnly() = True
                .Columns("Custom_Rpt_Code").Width = 180

                .Columns("Custom_Rpt_Name").HeaderText = "Report Name"
                .Columns("Custom_Rpt_Name").Width = 370
                .Columns("Custom_Rpt_Name").ReadOnly() = True

            End With
            ' The Select column is unbound and added after binding, so it appears last and its
            ' ticks live only in the grid, not in the DataTable.
            Dim NewCol As DataGridViewCheckBoxColumn

            With dgObject
                NewCol = New DataGridViewCheckBoxColumn
                With NewCol
                    .HeaderText = ""
                    .Name = "Select"
                    .ThreeState = False
                    .ReadOnly = False

                End With

                .Columns.Add(NewCol)
            End With
            dgObject.AllowUserToAddRows = False

            With dgCriteria
                ' Keeping the new-row placeholder here matters for saving: gf_SaveRecord starts
                ' its scan at Rows.Count - 2 to step over this trailing row.
                .AllowUserToAddRows = True
                .AllowUserToResizeRows = False
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Process Type"
                ' The column Tag holds a field name for the lookup ("ParameterID" or
                ' "COA_LevelOne_Code"); gf_SaveRecord checks the cell Tag of the lookup columns,
                ' not the cell Value, to decide whether a row is blank.
                .Columns(0).Tag = "ParameterID"
                .Columns(0).Name() = "RangeType"
                ' Widths scale with header length: "Process Type" has 12 characters, so this
                ' column is 12 * 10 = 120 pixels wide.
                .Columns(0).Width() = Len(.Columns(0).HeaderText) * 10

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "From Range"
                .Columns(1).Tag = "COA_LevelOne_Code"
                .Columns(1).Width() = Len(.Columns(1).HeaderText) * 5
                .Columns(1).Name() = "FromRange"

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "To Range"
                .Columns(2).Tag = "COA_LevelOne_Code"
                ' This width uses column 1's header: "From Range" has 10 characters, so 10 * 5 =
                ' 50 pixels.
                .Columns(2).Width() = Len(.Columns(1).HeaderText) * 5
                .Columns(2).Name() = "ToRange"

                .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(3).HeaderText = "Nature"
                .Columns(3).Tag = "ParameterID"
                .Columns(3).Width() = Len(.Columns(3).HeaderText) * 9
                .Columns(3).Name() = "Nature"

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(4).HeaderText = "Item Desc."
                .Columns(4).Width() = Len(.Columns(4).HeaderText) * 14
                .Columns(4).Name() = "HeaderDesc"

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(5).HeaderText = "Description"
                ' 11 characters * 16.5 = 181.5, which VB rounds to the even value 182 when it
                ' assigns the result to the Integer Width.
                .Columns(5).Width() = Len(.Columns(5).HeaderText) * 16.5
                .Columns(5).Name() = "FooterDesc"

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(6).HeaderText = "Total"
                .Columns(6).Tag = "ParameterID"
                .Columns(6).Width() = Len(.Columns(6).HeaderText) * 10
                .Columns(6).Name() = "Total"

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(7).HeaderText = "Formula"
                .Columns(7).Width() = Len(.Columns(7).HeaderText) * 10
                .Columns(7).Name() = "Formula"

                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Hightlight"
                .Columns(8).Tag = "ParameterID"
                .Columns(8).Width() = Len(.Columns(8).HeaderText) * 8
                .Columns(8).Name() = "Hightlight"

                .Columns.Insert(9, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(9).HeaderText = "No."
                .Columns(9).Tag = "No"
                .Columns(9).Width() = Len(.Columns(9).HeaderText) * 12
                .Columns(9).Name() = "No"

                ' Setting the style on the cell template gives every row, including rows the user
                ' adds later, a silver read-only No. cell.
                .Columns(9).CellTemplate.Style.BackColor = Color.Silver
                .Columns(9).ReadOnly = True

                ' UseColumnTextForButtonValue shows "Edit" on every row's button. The column is
                ' added last, so it sits at index 10, and its width is 3 * 20 = 60 from the "No."
                ' header.
                Dim btCol As New FMerge_DataGridViewEntry.DataGridViewDisableButtonColumn
                With btCol
                    .UseColumnTextForButtonValue = True
                    .Text = "Edit"
                End With
                dgCriteria.Columns.Add(btCol)
                .Columns(10).Name() = "Edit"
                .Columns(10).Width() = Len(.Columns(9).HeaderText) * 20
                ' DisplayIndex only moves No. to the left on screen; code that indexes columns by
                ' position still sees it at 9.
                .Columns("No").DisplayIndex = 0
                ' Hidden columns stay in the grid, so code can still read and write Formula and
                ' Hightlight by name.
                .Columns("Formula").Visible = False
                .Columns("Hightlight").Visible = False
                .ScrollBars = ScrollBars.Both
                .RowHeadersVisible = False
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Lists the group's segment info headers in HeaderCode order with a Select tick box, then
    ''' ticks each header already linked to report sFinCustomReport; a String second argument
    ''' selects this overload.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgCapitalExpenditure As FMerge_DataGridViewEntry, ByRef sFinCustomReport As String) As Boolean
        Try
            Dim sCapitalExpenditure As String = "SELECT A.Fin_SegmentInfoHeaderCode, HeaderCode, A.Description AS MainDesc " & _
                                                "FROM M_SegmentInfo_Header A WITH (NOLOCK) " & _
                                                "WHERE A.GroupCode = '" & GroupId & "' " & _
                                                "ORDER BY HeaderCode"


            Dim dsResult As DataSet = gf_ExecuteDataset(sCapitalExpenditure)

            Dim NewCol As New DataGridViewCheckBoxColumn
            'Prepare Select Column for dgObject
            With NewCol
                .HeaderText = "Select"
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            With dgCapitalExpenditure
                .Columns.Clear()
                .DataSource = dsResult.Tables(0)

                .Columns("Fin_SegmentInfoHeaderCode").Visible = False

                .Columns("HeaderCode").HeaderText = "Additional Segment Disclosure Header Code"
                .Columns("HeaderCode").ReadOnly() = True
                .Columns("HeaderCode").Width() = 280


                .Columns("MainDesc").HeaderText = "Additional Segment Disclosure Header"
                .Columns("MainDesc").ReadOnly() = True
                .Columns("MainDesc").Width() = 350

                'End of prepare for dgObject
                .Columns.Add(NewCol)
                .Columns("Select").Width() = 70
                .AllowUserToAddRows = False

            End With

            'Disable sort for this Grid
            For Each column As DataGridViewColumn In dgCapitalExpenditure.Columns
                ' With sorting turned off, the rows keep the ORDER BY HeaderCode order from the
                ' query.
                column.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            '-- Retrieve existing data from table for data displaying 

            Dim sSQL As String = "SELECT Fin_SegmentInfoHeaderCode FROM Trx_Custom_Report_Detail_CapitalExpenditure WITH (NOLOCK) " & _
                                 "WHERE Fin_CustomReport = @Fin_CustomReport"
            Dim paramFinCustomReport As New SqlClient.SqlParameter("@Fin_CustomReport", SqlDbType.NVarChar, 100)
            ' A Nothing report key is replaced with an empty string, so the parameter always
            ' carries a value.
            paramFinCustomReport.Value = If(sFinCustomReport, String.Empty)

            dsResult.Dispose()
            ' The dsResult variable is reused for the linked-header query; the grid stays bound to
            ' the table taken from the first result.
            dsResult = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, paramFinCustomReport)

            With dsResult
                If .Tables.Count > 0 Then
                    Dim dtTable As DataTable = .Tables(0)
                    If dtTable.Rows.Count > 0 Then
                        For i As Integer = 0 To dtTable.Rows.Count - 1
                            If dgCapitalExpenditure.Rows.Count > 0 Then
                                For s As Integer = 0 To dgCapitalExpenditure.Rows.Count - 1
                                    ' For each linked code, the grid rows are scanned and the
                                    ' first matching row is ticked. With links {5, 9} and grid
                                    ' codes 3, 5, 9, rows 1 and 2 get ticked, and Exit For ends
                                    ' each scan at its first match.
                                    If dtTable.Rows(i)("Fin_SegmentInfoHeaderCode") = dgCapitalExpenditure.Rows(s).Cells("Fin_SegmentInfoHeaderCode").Value Then
                                        dgCapitalExpenditure.Rows(s).Cells("Select").Value = True
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If

                    dtTable = Nothing
                End If
            End With

        Catch ex As Exception
            ' Errors in this overload are passed to the shared error handler rather than silently
            ' dropped.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves one report in a single transaction: header insert or update, audit row, detail rows
    ''' from dgFormula, dtblExtra data, and ticked header links. It returns True only when every
    ''' step succeeds and the transaction commits.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgFormula As FMerge_DataGridViewEntry, ByRef sRptType As String, ByRef txtReportCode As FMerge_TextBox, txtReportName As FMerge_TextBox, _
                                  ByRef dtblExtra As DataTable, ByRef dgCapitalExpenditure As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean
        Try
            gf_SaveRecord = True
            Dim paramReportID, paramGroupCode, paramReportCode, paramReportName, paramReportDesc, paramReportType, paramReportGroup, paramPublish, paramAssemblyName, paramUser As SqlClient.SqlParameter
            Dim paramReportReturn As SqlClient.SqlParameter
            Dim sSQLSelect As String

            ' The transaction starts before the audit insert, so the audit row is rolled back with
            ' everything else if a later step fails.
            gf_BeginTrans()

            sSQLSelect = "Finproc_Trx_Custom_Report_MainInsert"
            Dim strFlag As String = ""
            Dim strOldReportCode As String = ""
            Dim strAddDesc As String = ""
            Dim strUpdateDesc As String = ""
            '-----------------------------------------
            'Create Param and Assign value
            '-----------------------------------------
            paramReportID = New SqlClient.SqlParameter("@Fin_CustomReport", SqlDbType.Int)
            paramGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paramReportCode = New SqlClient.SqlParameter("@Custom_Rpt_Code", SqlDbType.NVarChar, 100)
            paramReportName = New SqlClient.SqlParameter("@Custom_Rpt_Name", SqlDbType.NVarChar, 100)
            paramReportDesc = New SqlClient.SqlParameter("@Custom_Rpt_Description", SqlDbType.NVarChar, 100)
            paramReportType = New SqlClient.SqlParameter("@Custom_Rpt_Type", SqlDbType.NVarChar, 20)
            paramReportGroup = New SqlClient.SqlParameter("@Custom_Rpt_Group", SqlDbType.NVarChar, 100)
            paramPublish = New SqlClient.SqlParameter("@Custom_Rpt_Publish", SqlDbType.Bit)
            paramAssemblyName = New SqlClient.SqlParameter("@AssemblyName", SqlDbType.NVarChar, 100)
            paramUser = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            paramReportReturn = New SqlClient.SqlParameter("@Fin_CustomReportReturn", SqlDbType.Int)

            'END Create 

            'Setting initial parameters
            'Set paramReportID.Value when it is run on UPDATE mode.

            If clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0 Then '**When UPDATE mode. paramrptcode.tag >0
                ' Update mode is chosen when the code box Tag holds a positive report ID. The
                ' stored code is then fetched so a renamed code can be written to the audit
                ' description.
                strOldReportCode = pclswCustomReport.gf_RetrieveRecord(txtReportCode.Tag)
                If strOldReportCode <> txtReportCode.Text Then
                    strAddDesc = "Code has been change from """ & strOldReportCode & """ to """ & txtReportCode.Text & """"
                End If
                ' Update calls the update procedure with the existing ID. Insert passes ID 0 and
                ' marks the return parameter as Output, so the procedure's new ID can be read back
                ' after it runs.
                sSQLSelect = "Finproc_Trx_Custom_Report_MainUpdate"
                paramReportID.Value = txtReportCode.Tag
                strFlag = "Update"
            Else
                paramReportID.Value = 0
                paramReportReturn.Direction = ParameterDirection.Output
                strFlag = "Insert"
            End If

            paramGroupCode.Value = GroupId
            paramReportCode.Value = txtReportCode.Text
            paramReportName.Value = IsDBStrNull(txtReportName.Text)
            ' The description is filled from the report name box, the same as the name.
            paramReportDesc.Value = IsDBStrNull(txtReportName.Text)
            paramReportType.Value = sRptType
            ' Group 1 matches the RowFilter in the first gf_IntializeForm overload; Publish is
            ' always set.
            paramReportGroup.Value = 1
            paramPublish.Value = True
            paramAssemblyName.Value = Nothing
            paramUser.Value = Nothing

            '-------------------------------------------
            'Audit trail
            '-------------------------------------------

            If gf_AuditTrialInsert(sFormName, "", "", "", paramReportCode.Value, "", "", "", "", "", "", "", "", strAddDesc, strFlag, True, "") = False Then
                ' A failed audit insert undoes the transaction and returns False before the report
                ' itself is written.
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            'Execute 
            If gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sSQLSelect, paramReportID, paramGroupCode, paramReportCode, paramReportName, paramReportDesc, paramReportType, paramReportGroup, paramPublish, paramAssemblyName, paramUser, IIf(paramReportID.Value > 0, Nothing, paramReportReturn)) > 0 Then
                'End Execute

                '------------------------------------------
                '   Begin ReportDetail
                '------------------------------------------

                Dim j As Integer = 0
                ' The header procedure must return a positive value to go on. Its last argument is
                ' the return parameter only in insert mode, because update mode passes Nothing.
                Dim i As Integer = 0
                'Check unnessary row and reduce no of datarow i
                With dgFormula
                    If .Rows.Count > 0 Then
                        ' The last grid row is the new-row placeholder, so the scan starts one
                        ' above it. Example: 6 rows (5 real plus the placeholder), with rows 3 and
                        ' 4 left blank, gives j = 4 and i ends at 2, so rows 0 to 2 are saved. If
                        ' every row is blank, i ends at -1.
                        j = .Rows.Count - 2
                        i = j

                        For p As Integer = i To 0 Step -1

                            ' A row counts as blank only when all four lookup Tags and all three
                            ' text Values are empty; the scan stops at the first row from the
                            ' bottom that has any of them filled.
                            If _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("RangeType").Tag) = "" And _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("FromRange").Tag) = "" And _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("ToRange").Tag) = "" And _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("Nature").Tag) = "" And _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("HeaderDesc").Value) = "" And _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("FooterDesc").Value) = "" And _
                                                    clsExtended.IsDBStrNull(.Rows(p).Cells("Total").Value) = "" Then

                                i -= 1
                            Else
                                Exit For
                            End If
                        Next
                    End If
                End With

                'END Check unnessary row and reduce no. of datarow i

                If pclswCustomReport.pf_CustomizeDetail(IIf(clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0, paramReportID.Value, paramReportReturn.Value), dgFormula, i) = True Then

                    ' The detail writer gets the existing ID in update mode or the procedure's
                    ' output ID in insert mode, plus i as the last row index to save. Then extras
                    ' and header links are written in order, and any False skips the commit.
                    If pclswCustomReport.pf_CustomizeExtra(dtblExtra, txtReportCode, paramReportID, paramReportReturn) Then
                        If pf_CustomizeCapitalExpenditure(dgCapitalExpenditure, txtReportCode, paramReportID, paramReportReturn) Then
                            ' Storing the ID in the Tag makes the next save of this form run in
                            ' update mode against the same report.
                            txtReportCode.Tag = IIf(clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0, paramReportID.Value, paramReportReturn.Value)
                            gf_CommitTrans()
                            Exit Function
                        End If
                    End If

                End If
            End If
            ' Reached when the header procedure or any detail, extra or link step fails; the whole
            ' transaction is undone.
            gf_RollbackTrans()
            gf_SaveRecord = False

        Catch ex As Exception
            ' Any exception also undoes the transaction, so no partial report is left behind.
            gf_RollbackTrans()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the report's header links: it deletes the existing links, then inserts one row per
    ''' ticked grid row. It returns False only when an exception is thrown.
    ''' </summary>
    Public Function pf_CustomizeCapitalExpenditure(ByRef dgCapitalExpenditure As FMerge_DataGridViewEntry, ByRef txtReportCode As FMerge_TextBox, _
                                          ByRef paramFinCustomReport As SqlClient.SqlParameter, ByRef paramFinCustomReportReturn As SqlClient.SqlParameter) As Boolean

        Dim sSQLSelect As String
        Try
            pf_CustomizeCapitalExpenditure = True

            'Delete the existing data in table
            sSQLSelect = "Finproc_Trx_Custom_Report_DetailCapitalExpenditureDelete"

            ' In update mode this parameter holds the existing report ID. In insert mode it still
            ' holds the 0 set by gf_SaveRecord, because the new ID is copied in only on the next
            ' step.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLSelect, paramFinCustomReport)

            ' This changes the same parameter object gf_SaveRecord passed in, so from here on its
            ' paramReportID carries the resolved report ID in both modes.
            paramFinCustomReport.Value = IIf(clsExtended.IsDBNumberNull(txtReportCode.Tag) > 0, paramFinCustomReport.Value, paramFinCustomReportReturn.Value)

            Dim param_Fin_SegmentInfoHeaderCode As SqlClient.SqlParameter

            sSQLSelect = "Finproc_Trx_Custom_Report_DetailCapitalExpenditureInsert"
            param_Fin_SegmentInfoHeaderCode = New SqlClient.SqlParameter("@Fin_SegmentInfoHeaderCode", SqlDbType.Int)

            With dgCapitalExpenditure
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        ' Tick cells the user never touched hold Nothing and are skipped before
                        ' the True comparison.
                        If Not .Rows(i).Cells("Select").Value Is Nothing Then
                            If .Rows(i).Cells("Select").Value = True Then
                                param_Fin_SegmentInfoHeaderCode.Value = .Rows(i).Cells("Fin_SegmentInfoHeaderCode").Value
                                ' The same two parameter objects are reused for each insert, with
                                ' only the header code value changing between calls.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQLSelect, paramFinCustomReport, param_Fin_SegmentInfoHeaderCode)
                            End If

                        End If

                    Next
                End If
            End With

        Catch ex As Exception
            ' A failure here makes gf_SaveRecord roll back the report header, detail and extra
            ' rows too.
            pf_CustomizeCapitalExpenditure = False
        End Try

    End Function



End Class
