' Runs the chart-of-accounts import and mapping screens. It sets up the entity and batch lookups
' and checks for earlier imports. It reads and validates a COA Excel sheet, copies it into a
' per-user SQL table and runs stored procedures that map the imported accounts to level four
' accounts, then shows the result in an editable grid. The name of that SQL table is kept in
' sTempDBTableName, so gf_NewBatchGetChartOfAccount must run on the same instance before
' gf_NewBatchImportChartOfAccount, gf_NewBatchUpdateLevelFourMapResultDetail, the two
' gf_UpdateMapSegmentation methods and gf_DropTable. Batch definitions are saved by gf_SaveRecord
' inside one transaction and reloaded by gf_RetrieveRecord. Reports are exported to .xls through
' the report viewer, then merged or trimmed through Excel interop.
Imports System.Data.SqlClient
Imports DrateTix
Imports System.Reflection
Imports System.Windows
Imports FMergeBusiness.clsConnection
Imports Microsoft.Office.Interop

Public Class clsWProcessCOA
    Private clsCOA_LevelFour As FMergeBusiness.clsCOA_LevelFour = New FMergeBusiness.clsCOA_LevelFour
    ''' <summary>
    ''' Supplies gf_RetrieveEntityShortDesc for export file names and gf_BulkCopy for loading the
    ''' temp table.
    ''' </summary>
    Private pclsCommon As New clsCommon

    ''' <summary>
    ''' Holds the last dataset read from a file by the file-based gf_NewBatchGetChartOfAccount
    ''' overload, exposed read-only through datasetExcel. The table-based overload does not assign
    ''' it, so after that overload runs it can still hold the previous file's data.
    ''' </summary>
    Private dsExcel As DataSet
    ''' <summary>
    ''' Holds the name of the SQL table for the current import, built as
    ''' Trx_&lt;company&gt;_&lt;login&gt;_&lt;entity&gt;_&lt;timestamp&gt;. It stays Nothing until
    ''' gf_NewBatchGetChartOfAccount builds it. In VB, Nothing compares equal to "", which is why
    ''' gf_DropTable drops nothing before the first import.
    ''' </summary>
    Private sTempDBTableName As String

    ''' <summary>
    ''' Points both lookups at the shared connection. cboGroup lists only the company's entities
    ''' flagged IsGroup='True', joined to M_Entity_Details for their descriptions. cboEntity lists
    ''' all of the company's entities ordered by description. Both lookups return the Description
    ''' column.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        With cboGroup
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                         "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                         "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
            .ReturnValue = "Description"
        End With

        With cboEntity
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
            .WhereClause = "Where Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY Description"
            .ReturnValue = "Description"
        End With

    End Function

    ''' <summary>
    ''' Looks for imported trial balance rows for the chosen entity and sub-group. The result starts
    ''' as True and turns False only when rows exist and the user cancels the MapCOAExits prompt, or
    ''' when the query throws. With no rows it returns True without asking. ISNULL on the column
    ''' side makes a NULL EntityCode or SubGroupCode compare as 0.
    ''' </summary>
    Public Function gf_COAExits(ByRef cboSubGroup As DrateTix.FMerge_LookUp, ByVal cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQL As String
            Dim dsCOA As New DataSet
            gf_COAExits = True

            sSQL = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) " & _
                   "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                   "ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                   "ISNULL(SubGroupCode,0)=ISNULL('" & cboSubGroup.Text("Fin_Entity_Main_Code") & "',0) "
            dsCOA = clsConnection.gf_ExecuteDataset(sSQL)

            If dsCOA.Tables(0).Rows.Count > 0 Then
                If gclsError.gf_ErrorHandler("MapCOAExits", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                    gf_COAExits = True
                Else
                    gf_COAExits = False
                End If
            End If

        Catch ex As Exception
            gf_COAExits = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks whether trial balance data already exists for the entity. In "MSGBOX" mode, existing
    ''' rows bring up the TBExit prompt (OK gives True, Cancel gives False), and no rows also gives
    ''' True. Any other sType is a silent existence test: True if rows exist, False if none. A query
    ''' error gives False in both modes.
    ''' </summary>
    Public Function gf_TBExits(ByRef cboSubGroup As DrateTix.FMerge_LookUp, ByVal cboEntity As DrateTix.FMerge_LookUp, Optional ByVal sType As String = "MSGBOX") As Boolean
        Try
            Dim sSQL As String
            Dim dsTB As New DataSet
            gf_TBExits = True

            sSQL = "SELECT EntityCode FROM Trx_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                   "      ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                   "      ISNULL(SubGroupCode,0)=ISNULL('" & cboSubGroup.Text("Fin_Entity_Main_Code") & "',0) " & _
                   "UNION ALL SELECT EntityCode FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode='" & gCompanyCode & "' AND " & _
                   "      ISNULL(EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) "

            dsTB = clsConnection.gf_ExecuteDataset(sSQL)

            If dsTB.Tables(0).Rows.Count > 0 Then
                If sType = "MSGBOX" Then
                    If gclsError.gf_ErrorHandler("TBExit", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                        gf_TBExits = True
                    Else
                        gf_TBExits = False
                    End If
                Else
                    gf_TBExits = True
                End If
            Else
                If sType <> "MSGBOX" Then
                    gf_TBExits = False
                End If
            End If

        Catch ex As Exception
            gf_TBExits = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the mapping grid from Trx_COAMap, joined to the imported TB descriptions and the
    ''' level four names. With chkAll unchecked, it lists mapped lines except AccSource 'Fin999' and
    ''' '0001' and joins the import table on AccSource and EntityCode. With chkAll checked, it lists
    ''' only lines whose Fin_COA_Code is '0' and joins the import table on AccSource alone. Both
    ''' variants order by AccSource.
    ''' </summary>
    Public Function gf_InitializeMapResult(ByRef dgvCOAMapResult As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef cboSubGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef chkAll As CheckBox) As Boolean

        Try
            gf_InitializeMapResult = True
            Dim dsMapResult As New DataSet
            Dim sSQL As String

            dgvCOAMapResult.SuspendLayout()
            dgvCOAMapResult.Columns.Clear()

            If Not chkAll.Checked Then
                sSQL = "SELECT A.COAMap_Code, A.AccSource, C.Description AS AccSouceDesc, COA_Code, B.Description AS COADesc, " & _
                       "       A.Fin_COA_LevelOne_Code, A.Fin_COA_Code FROM Trx_COAMap A WITH (NOLOCK) LEFT JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                       "     INNER JOIN Trx_COAImport_TB C WITH (NOLOCK) ON A.AccSource = C.AccSource And A.EntityCode = C.EntityCode " & _
                       "WHERE A.GroupCode='" & gCompanyCode & "' AND " & _
                       "      ISNULL(A.EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      ISNULL(A.SubGroupCode,0)=ISNULL('" & cboSubGroup.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      C.GroupCode='" & gCompanyCode & "' AND " & _
                       "      ISNULL(C.EntityCode,0)= ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      ISNULL(C.SubGroupCode,0)= ISNULL('" & cboSubGroup.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      A.AccSource NOT IN ('Fin999', '0001') ORDER BY A.AccSource"
            Else
                sSQL = "SELECT A.COAMap_Code, A.AccSource, C.Description AS AccSouceDesc, COA_Code, B.Description AS COADesc, " & _
                       "       A.Fin_COA_LevelOne_Code, A.Fin_COA_Code FROM Trx_COAMap A WITH (NOLOCK) LEFT JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                       "     INNER JOIN Trx_COAImport_TB C WITH (NOLOCK) ON A.AccSource=C.AccSource " & _
                       "WHERE A.GroupCode='" & gCompanyCode & "' AND " & _
                       "      ISNULL(A.EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      ISNULL(A.SubGroupCode,0)=ISNULL('" & cboSubGroup.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      C.GroupCode='" & gCompanyCode & "' AND " & _
                       "      ISNULL(C.EntityCode,0)=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "      ISNULL(C.SubGroupCode,0)=ISNULL('" & cboSubGroup.Text("Fin_Entity_Main_Code") & "',0) AND " & _
                       "A.Fin_COA_Code = '0' ORDER BY A.AccSource"
            End If

            dsMapResult = clsConnection.gf_ExecuteDataset(sSQL)

            dgvCOAMapResult.Columns.Clear()
            ' Binding creates one column per query field, in select order: 0 COAMap_Code, 1
            ' AccSource, 2 AccSouceDesc, 3 COA_Code, 4 COADesc, 5 Fin_COA_LevelOne_Code, 6
            ' Fin_COA_Code. Each numeric index used below relies on this order, so changing the
            ' SELECT list means changing those indexes too.
            dgvCOAMapResult.DataSource = dsMapResult.Tables(0)
            dgvCOAMapResult.Refresh()

            Dim colDelCustomerLocation As DataGridViewButtonColumn = New DataGridViewButtonColumn()
            Dim colDelCustomerAssets As DataGridViewButtonColumn = New DataGridViewButtonColumn()
            Dim colDelBusinessSegment As DataGridViewButtonColumn = New DataGridViewButtonColumn()

            ' The bound COA_Code and COADesc columns are replaced by unbound lookup columns at the
            ' same positions, each tagged with Fin_COA_Code. Being unbound, their cells start
            ' empty and are filled from the dataset in the loop below. RemoveAt(4) runs after the
            ' first insert has restored the count, so it still targets COADesc.
            dgvCOAMapResult.Columns.RemoveAt(3)
            dgvCOAMapResult.Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            dgvCOAMapResult.Columns(3).Tag = "Fin_COA_Code"

            dgvCOAMapResult.Columns.RemoveAt(4)
            dgvCOAMapResult.Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
            dgvCOAMapResult.Columns(4).Tag = "Fin_COA_Code"

            colDelBusinessSegment.HeaderText = "Business Segment"
            colDelBusinessSegment.Text = "Add"
            colDelBusinessSegment.UseColumnTextForButtonValue = True

            colDelCustomerLocation.HeaderText = "Customer Location"
            colDelCustomerLocation.Text = "Add"
            colDelCustomerLocation.UseColumnTextForButtonValue = True

            colDelCustomerAssets.HeaderText = "Customer Assets"
            colDelCustomerAssets.Text = "Add"
            colDelCustomerAssets.UseColumnTextForButtonValue = True


            ' These are appended after the seven data and lookup columns, so the three button
            ' columns land at indexes 7, 8 and 9, which the width settings below use.
            dgvCOAMapResult.Columns.Add(colDelBusinessSegment)
            dgvCOAMapResult.Columns.Add(colDelCustomerLocation)
            dgvCOAMapResult.Columns.Add(colDelCustomerAssets)

            ' Grid rows match dataset rows by index because the grid was just bound to this table.
            ' Each lookup cell gets the code or description as its value and the row's
            ' Fin_COA_Code (field 6) as its Tag. gf_Validate later reads Cells(4).Tag as the
            ' chosen level four account.
            For i As Integer = 0 To dsMapResult.Tables(0).Rows.Count - 1
                dgvCOAMapResult.Rows(i).Cells(3).Value = dsMapResult.Tables(0).Rows(i)(3)
                dgvCOAMapResult.Rows(i).Cells(3).Tag = dsMapResult.Tables(0).Rows(i)(6)
                dgvCOAMapResult.Rows(i).Cells(4).Value = dsMapResult.Tables(0).Rows(i)(4)
                dgvCOAMapResult.Rows(i).Cells(4).Tag = dsMapResult.Tables(0).Rows(i)(6)
            Next

            ' Hides the map key (0), the level one code (5) and Fin_COA_Code (6). Column 6 stays
            ' in the grid so gf_NewBatchUpdateLevelFourMapResult can read it by name.
            dgvCOAMapResult.Columns(0).Visible = False
            dgvCOAMapResult.Columns(5).Visible = False
            dgvCOAMapResult.Columns(6).Visible = False

            dgvCOAMapResult.Columns(1).HeaderText = "Code"
            dgvCOAMapResult.Columns(1).ReadOnly = True

            dgvCOAMapResult.Columns(2).HeaderText = "Imported Account Description"
            dgvCOAMapResult.Columns(2).ReadOnly = True

            dgvCOAMapResult.Columns(3).HeaderText = "Code"
            dgvCOAMapResult.Columns(4).HeaderText = "Level Four Account Code"

            dgvCOAMapResult.Columns(1).Width = 60
            dgvCOAMapResult.Columns(2).Width = 170
            dgvCOAMapResult.Columns(3).Width = 60
            dgvCOAMapResult.Columns(4).Width = 170
            dgvCOAMapResult.Columns(7).Width = 60
            dgvCOAMapResult.Columns(8).Width = 60
            dgvCOAMapResult.Columns(9).Width = 60


            ' Every column, the appended buttons included, is set NotSortable, so rows stay in the
            ' AccSource order of the query.
            For Each dColumn As DataGridViewColumn In dgvCOAMapResult.Columns
                dColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            dgvCOAMapResult.AllowUserToAddRows = False
            dgvCOAMapResult.AllowUserToDeleteRows = False

            dgvCOAMapResult.ResumeLayout(True)
            ' DoEvents lets the form repaint the rebuilt grid before control returns to the
            ' caller.
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            gf_InitializeMapResult = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_COAMapNCOAMapExtend_Segment for one entity. The group defaults to
    ''' clsData.GroupId and is replaced by sOtherGroupFileCode when that string is not empty, so the
    ''' same call can run for another group's file. Both values reach the procedure through Int
    ''' parameters. Any error is reported and gives False.
    ''' </summary>
    Public Function gf_UpdateCOAMapNCOAMapExtendSegment(ByRef sEntityCode As String, ByRef sOtherGroupFileCode As String) As Boolean
        Try
            gf_UpdateCOAMapNCOAMapExtendSegment = True

            Dim sSPName As String = "Movement_COAMapNCOAMapExtend_Segment"
            Dim sGroupCode As String = ""
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter

            If sOtherGroupFileCode = "" Then sGroupCode = clsData.GroupId Else sGroupCode = sOtherGroupFileCode

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)

            prmGroupCode.Value = sGroupCode
            prmEntityCode.Value = sEntityCode

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode)

        Catch ex As Exception
            gf_UpdateCOAMapNCOAMapExtendSegment = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_Trx_COAMapUpdate_SegmentNew on the current temp table for the entity in
    ''' cboEntity.Tag. If the procedure returns no rows, the method returns True. If it returns
    ''' rows, they are exported as &lt;entity&gt;_SegmentError.xls and copied into a new
    ''' COA_SegmentError sheet of strDirectory\strFileName, and the method returns False. Any error
    ''' also returns False. gf_DeleteErrorWorksheet removes that sheet again.
    ''' </summary>
    Public Function gf_UpdateMapSegmentationNew(ByRef cboSubGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef strDirectory As String, ByRef strFileName As String) As Boolean
        Dim sSPName As String = "Movement_Trx_COAMapUpdate_SegmentNew"
        Dim prmGroup As SqlParameter
        Dim prmEntity As SqlParameter
        Dim prmTableName As SqlParameter
        Dim dsUpdateSegment As New DataSet
        Dim rvwAlert As Microsoft.Reporting.WinForms.ReportViewer
        Dim sReportName As String
        Dim sRDLCName As String
        Dim sDatasetName As String
        Dim sCompanyName As String
        Dim sTitle As String
        Try
            prmGroup = New SqlParameter("@sGroup", SqlDbType.Int)
            prmEntity = New SqlParameter("@sEntity", SqlDbType.Int)
            prmTableName = New SqlParameter("@sTableName", SqlDbType.NVarChar, 200)
            gf_UpdateMapSegmentationNew = True

            ' The entity code is read from cboEntity.Tag here, not from
            ' cboEntity.Text("Fin_Entity_Main_Code"), so the Tag must hold the code before this
            ' call; gf_LoadReport is one method that sets it.
            prmGroup.Value = gCompanyCode
            prmEntity.Value = cboEntity.Tag
            prmTableName.Value = sTempDBTableName
            dsUpdateSegment = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sSPName, prmGroup, prmEntity, prmTableName)

            With dsUpdateSegment
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            rvwAlert = New Microsoft.Reporting.WinForms.ReportViewer
                            gclsReport = New MelbeTor.clsReportView

                            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
                            sRDLCName = "COA_SegmentError.rdlc"
                            sReportName = "COA"
                            sCompanyName = cboEntity.Text
                            sTitle = ""

                            rvwAlert = New Microsoft.Reporting.WinForms.ReportViewer
                            ' gf_ExecuteExcel writes the report into strDirectory. The Open call
                            ' on <entity>_SegmentError.xls below depends on it being saved there
                            ' under that name with an .xls extension.
                            gclsReport.gf_ExecuteExcel(True, rvwAlert, dsUpdateSegment, sReportName, sDatasetName, sRDLCName, sCompanyName, sTitle, strDirectory, cboEntity.Text & "_SegmentError")

                            ' Two separate Excel instances hold the target workbook and the error
                            ' workbook, and the clipboard carries the copied range from one to the
                            ' other.
                            Dim oExcel As New Microsoft.Office.Interop.Excel.Application
                            Dim oExcel2 As New Microsoft.Office.Interop.Excel.Application
                            Dim oBook As Microsoft.Office.Interop.Excel.Workbook
                            Dim oBook2 As Microsoft.Office.Interop.Excel.Workbook
                            Dim oSheet1 As New Microsoft.Office.Interop.Excel.Worksheet
                            Dim oSheet2 As New Microsoft.Office.Interop.Excel.Worksheet
                            Try
                                oBook = oExcel.Workbooks.Open(strDirectory & "\" & strFileName)
                                ' A new sheet is added after the last worksheet. The paste target
                                ' is then looked up by the name Sheet1, so the target workbook
                                ' must end up with a sheet of that name.
                                oBook.Sheets.Add(, oBook.Worksheets.Item(oBook.Worksheets.Count))
                                oSheet1 = oBook.Sheets("Sheet1")
                                oBook2 = oExcel2.Workbooks.Open(strDirectory & "\" & cboEntity.Text & "_SegmentError.xls")
                                oSheet2 = oBook2.Sheets("COA_SegmentError")
                                ' Only A1:E10000 is copied, so error rows past row 10000 or values
                                ' past column E are not carried into the target sheet.
                                oSheet2.Range("A1", "E10000").Copy()

                                oSheet1.Paste()
                                oSheet1.Range("A1:E10000").WrapText = False
                                oExcel.ActiveWindow.DisplayGridlines = False
                                oSheet1.Name = "COA_SegmentError"
                                ' Alerts are turned off before SaveAs, so Excel's prompt to
                                ' overwrite the existing file does not block the interop call.
                                oExcel.DisplayAlerts = False
                                oExcel2.DisplayAlerts = False

                                For i As Integer = 1 To 6
                                    oSheet1.Columns(i).autofit()
                                Next

                                Dim strPath As String = oBook.Path

                                ' A path containing "http" is treated as a web location and saved
                                ' in place with Save. Any other path is written with SaveAs to the
                                ' same directory and file name.
                                If strPath.Contains("http") = False Then
                                    oBook.SaveAs(strDirectory & "\" & strFileName, True)
                                Else
                                    oBook.Save()
                                End If
                                ' Both instances are closed before the temporary error file is
                                ' deleted, because an open workbook keeps its file locked.
                                clsExtended.gf_KillExcelProcess(oExcel, oBook)
                                clsExtended.gf_KillExcelProcess(oExcel2, oBook2)

                                If System.IO.File.Exists(strDirectory & "\" & cboEntity.Text & "_SegmentError.xls") Then
                                    System.IO.File.Delete(strDirectory & "\" & cboEntity.Text & "_SegmentError.xls")
                                End If

                                ' When the procedure returned rows, the method ends with False
                                ' after the error sheet has been written, the same result a
                                ' failure gives.
                                gf_UpdateMapSegmentationNew = False
                            Catch ex As Exception
                                clsExtended.gf_KillExcelProcess(oExcel, oBook)
                                clsExtended.gf_KillExcelProcess(oExcel2, oBook2)
                                gf_UpdateMapSegmentationNew = False
                                gclsError.gf_ErrorHandler(ex)
                            End Try
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_UpdateMapSegmentationNew = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Runs the same procedure with the same parameters as gf_UpdateMapSegmentationNew but ignores
    ''' the returned rows, so no error workbook is produced. A failing procedure call is caught by
    ''' the inner Try and only sets the result to False, with no message. The outer handler reports
    ''' errors raised while building the parameters.
    ''' </summary>
    Public Function gf_UpdateMapSegmentationEditCOAMap(ByRef cboSubGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim sSPName As String = "Movement_Trx_COAMapUpdate_SegmentNew"
        Dim prmGroup As SqlParameter
        Dim prmEntity As SqlParameter
        Dim prmTableName As SqlParameter
        Dim dsUpdateSegment As New DataSet

        Try
            prmGroup = New SqlParameter("@sGroup", SqlDbType.Int)
            prmEntity = New SqlParameter("@sEntity", SqlDbType.Int)
            prmTableName = New SqlParameter("@sTableName", SqlDbType.NVarChar, 200)
            gf_UpdateMapSegmentationEditCOAMap = True

            Try
                prmGroup.Value = gCompanyCode
                prmEntity.Value = cboEntity.Tag
                prmTableName.Value = sTempDBTableName
                dsUpdateSegment = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sSPName, prmGroup, prmEntity, prmTableName)
            Catch ex As Exception
                gf_UpdateMapSegmentationEditCOAMap = False
            End Try
        Catch ex As Exception
            gf_UpdateMapSegmentationEditCOAMap = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Read-only view of dsExcel, the last dataset this instance loaded from an Excel file.
    ''' </summary>
    Public ReadOnly Property datasetExcel() As DataSet
        Get
            datasetExcel = dsExcel
        End Get
    End Property

    ''----------------------------------------------------------BEGIN GENERATE_COA---------------------------------------------------------------
    Public Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef txtDirectory As String, _
                                  ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                  ByRef strBatchName As String, _
                                  ByRef sFormName As String, _
                                  ByRef chkIncludeSegment As CheckBox) As Boolean

        ' Saves a batch definition. If the batch already exists, an audit entry for the delete is
        ' written. The batch is then cleared with Finproc_Trx_COAImport_TB_DefaultDelete. If any
        ' grid row has Select ticked, an audit entry for the insert is written and one row is
        ' added per ticked entity, carrying the directory, file name and include-segment flag.
        ' With no row ticked, the batch is only deleted.
        Try
            Dim sSQL As String

            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmDefaultDirectory As New SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFileName As New SqlParameter("@FileName", SqlDbType.NVarChar, 255)
            Dim prmBatchName As New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            Dim prmIncludeSegment As New SqlParameter("@IncludeSegment", SqlDbType.NVarChar, 255)

            sSQL = "Finproc_Trx_COAImport_TB_DefaultDelete"

            ' The transaction opens before the audit entries, the delete and the inserts so that
            ' they commit or roll back together. Each early exit below rolls back first, so no
            ' transaction is left open.
            clsConnection.gf_BeginTrans()
            prmGroupCode.Value = gCompanyCode
            prmBatchName.Value = strBatchName

            '---- to record into audit trail for delete
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                ' gf_RetrieveDeleteRecord returns 1 only when rows for this batch name already
                ' exist, so a new batch gets no delete audit entry.
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If

            ' The delete runs whether or not the batch existed, clearing earlier rows for this
            ' group and batch name before any inserts.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmGroupCode, prmBatchName)

            Dim iNoRowChecked As Integer = 0

            ' The code only needs to know whether at least one row is ticked, so the loop stops at
            ' the first one and iNoRowChecked ends as 0 or 1. A checkbox cell still holding
            ' Nothing does not equal True, so it counts as unticked.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            iNoRowChecked = iNoRowChecked + 1
                            Exit For
                        End If
                    Next

                End If

            End With

            If iNoRowChecked <> 0 Then
                '---- to record into audit trail for insert
                If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                ' All inserted rows share one directory and one batch name. Only the entity code,
                ' the file name and the segment flag are set per row.
                prmDefaultDirectory.Value = txtDirectory

                sSQL = "Finproc_Trx_COAImport_TB_DefaultInsert"
                If dgvDetail.Rows.Count > 0 Then
                    For i As Integer = 0 To dgvDetail.Rows.Count - 1
                        If dgvDetail.Rows(i).Cells("Select").Value = True Then
                            prmEntityCode.Value = dgvDetail.Rows(i).Cells("Fin_Entity_Main_Code").Value
                            prmFileName.Value = dgvDetail.Rows(i).Cells("FileName").Value
                            prmIncludeSegment.Value = chkIncludeSegment.Checked
                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSQL, prmGroupCode, prmDefaultDirectory, prmEntityCode, prmFileName, prmBatchName, prmIncludeSegment)
                        End If
                    Next
                End If

            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Counts Trx_COAImport_TB_Default rows for this group and batch name, returning 1 if there are
    ''' any and 0 otherwise. Single quotes are doubled so the name stays inside the SQL literal: Q'1
    ''' becomes 'Q''1'. Any exception, or an empty result, leaves 0 and shows no message.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Try
            Dim sSQL As String
            Dim dsMain As New DataSet
            Dim iNoBatch As Integer
            Dim sBatch As String
            gf_RetrieveDeleteRecord = 0
            sBatch = sBatchName.Replace("'", "''")

            sSQL = "SELECT COUNT(*) as NoOfBatch FROM Trx_COAImport_TB_Default WITH (NOLOCK) WHERE " & _
                   "GroupCode = '" & clsData.GroupId & "' AND " & _
                   "BatchName = '" & sBatch & "' "

            dsMain = clsConnection.gf_ExecuteDataset(sSQL)

            With dsMain
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            iNoBatch = .Rows(0)("NoOfBatch")
                            If iNoBatch > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function

    ''' <summary>
    ''' Overload for the batch screen. It lists each distinct BatchName saved for gCompanyCode,
    ''' shown and returned as Description.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        With cboBatch
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_COAImport_TB_Default WITH (NOLOCK)"
            .WhereClause = "WHERE GroupCode='" & gCompanyCode & "'"
            .ReturnValue = "Description"
        End With
    End Function

    ''' <summary>
    ''' Loads a saved batch into the entity grid. In validation mode (bIsValidatedData) it only
    ''' reports whether the batch named in cboBatch has rows and leaves the grid alone. Otherwise,
    ''' an empty batch sets bInitializeForm to False and returns. A batch with rows clears every
    ''' FileName, rebuilds the Select column, fills and ticks the rows whose entity is in the batch,
    ''' and hides the rest. The function result is assigned only in validation mode; full loads
    ''' report through bInitializeForm.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                      ByRef txtImportLocation As FMerge_TextBox, _
                                      ByRef cboBatch As FMerge_LookUp, _
                                      ByRef bInitializeForm As Boolean, _
                                      ByRef chkIncludeSegment As CheckBox, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        Try
            Dim dtCOA As DataTable
            Dim dsMain As DataSet

            Dim sSPName As String
            Dim prmGroupCode As SqlParameter
            Dim prmBatch As SqlParameter

            sSPName = "Finproc_Trx_COAImport_TB_DefaultSelect"
            prmGroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            prmBatch = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            prmGroupCode.Value = gCompanyCode
            prmBatch.Value = cboBatch.Text

            dsMain = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, prmGroupCode, prmBatch)

            If bIsValidatedData Then
                If dsMain.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecord = True
                Else
                    gf_RetrieveRecord = False
                End If
                Exit Function
            Else
                If dsMain.Tables(0).Rows.Count > 0 Then
                    dtCOA = dsMain.Tables(0)

                    ' File names are blanked first, so a row whose entity is not in this batch
                    ' does not keep a name from an earlier load.
                    If dgvDetail.RowCount > 0 Then
                        For i As Integer = 0 To dgvDetail.RowCount - 1
                            dgvDetail.Rows(i).Cells("FileName").Value = ""
                        Next
                    End If
                    bInitializeForm = True
                Else
                    bInitializeForm = False
                    Exit Function
                End If
            End If

            With dgvDetail
                ' The Select column is dropped and added again so every checkbox starts empty.
                ' Remove throws when the column does not exist yet, which is why that error is
                ' ignored.
                Try
                    .Columns.Remove("Select")
                Catch ex As Exception
                    'Do nothing
                End Try

                Dim dtg_UserSelection As New DataGridViewCheckBoxColumn
                dtg_UserSelection.HeaderText = "Select"
                dtg_UserSelection.Name = "Select"
                dtg_UserSelection.ThreeState = False
                dtg_UserSelection.ReadOnly = False
                .Columns.Add(dtg_UserSelection)
                .Columns("Select").Width = 60
                .Columns("Select").SortMode = DataGridViewColumnSortMode.Programmatic

            End With

            With dgvDetail
                If .Rows.Count > 0 And dsMain.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        Dim tblrow() As DataRow
                        ' DataTable.Select with a filter such as EntityCode=12 finds the batch row
                        ' for this grid row's entity. The value is concatenated without quotes, so
                        ' it has to be numeric. Only the first match is used.
                        tblrow = dtCOA.Select("EntityCode=" & .Rows(i).Cells("Fin_Entity_Main_Code").Value & "")
                        ' When the grid has exactly ten columns, the function returns here, before
                        ' any row is filled or hidden.
                        If .Columns.Count = 10 Then Exit Function
                        If tblrow.Length > 0 Then
                            .Rows(i).Cells("FileName").Value = tblrow(0)("FileName").ToString
                            ' The directory is taken from the first batch row rather than the
                            ' matched one; gf_SaveRecord writes the same directory to every row of
                            ' a batch.
                            txtImportLocation.Text = dsMain.Tables(0).Rows(0)("DefaultDirectory").ToString
                            .Rows(i).Cells("Select").Value = True
                            cboBatch.Text = tblrow(0)("BatchName").ToString
                            ' IncludeSegment is converted implicitly to Boolean, and the last
                            ' matched row decides the checkbox state.
                            chkIncludeSegment.Checked = tblrow(0)("IncludeSegment")
                        End If
                    Next
                End If
            End With


            ' Rows are hidden only when a batch name is shown. An unticked cell holds Nothing,
            ' which equals False in VB, so the rows with no batch entry are hidden.
            If cboBatch.Text <> "" Then
                If dsMain.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To dgvDetail.RowCount - 1
                        If dgvDetail.Rows(i).Cells("Select").Value = False Then
                            dgvDetail.Rows(i).Visible = False
                        Else
                            dgvDetail.Rows(i).Visible = True
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Exports the COA setup of one entity, taken from row intRow of dgvDetail, into strLocation.
    ''' It writes the main mapping report as '&lt;short desc&gt; - COA Mapping.xls' and a separate
    ''' 'Level4' report of level four accounts. With segments, it also writes the segment settings,
    ''' merges them into the main workbook as a COA_Segment sheet and deletes their file. Without
    ''' segments, column E of the COA sheet is removed. The result is whether the Export audit entry
    ''' was written.
    ''' </summary>
    Public Function gf_LoadReport(ByRef dgvDetail As FMerge_DataGridViewEntry, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByVal strLocation As String, _
                                  ByVal intRow As Integer, _
                                  ByRef chkIncludeSegment As CheckBox, _
                                  ByRef sFormName As String) As Boolean
        Try

            Dim dsCOASetup As DataSet
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmIsRetriveEntitySegmentSetting As SqlParameter
            Dim prmIsCOAWithSegment As SqlParameter
            Dim rvwCOA As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sRDLCName As String
            Dim sDatasetName As String
            Dim sReportName As String
            Dim sShortDesc As String
            Dim sCompanyName As String
            Dim sTitle As String
            Dim spName As Object
            Dim sSQL As String
            Dim sImportBatchMapingSegment As String

            gclsReport = New MelbeTor.clsReportView

            ' The entity lookup is pointed at the row's entity so that the parameters and file
            ' names below can read it back through cboEntity.Text("Fin_Entity_Main_Code") and
            ' cboEntity.Text.
            cboEntity.Text = dgvDetail.Rows(intRow).Cells("Description").Value
            cboEntity.Tag = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value
            cboEntity.ReturnID(dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value, "Fin_Entity_Main_Code")

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmIsRetriveEntitySegmentSetting = New SqlParameter("@IsRetriveEntitySegmentSetting", SqlDbType.Bit)
            prmIsCOAWithSegment = New SqlParameter("@IsCOAWithSegment", SqlDbType.Bit)


            spName = "Finproc_Trx_BatchImportMapping_SegmentExport"
            prmGroupCode.Value = gCompanyCode
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            '======================= get short desc
            sShortDesc = ""
            ' The file name starts from the entity's short description; a short description of ABC
            ' gives 'ABC - COA Mapping', which then goes through
            ' gs_ReplaceFileNameNotAllowSpecialChar before use.
            sShortDesc = pclsCommon.gf_RetrieveEntityShortDesc(prmEntityCode.Value)

            sDatasetName = "DS_Temp_Rpt_QuanliyingSummary"
            sReportName = "COA"
            sCompanyName = cboEntity.Text
            sTitle = ""
            '=======================

            sImportBatchMapingSegment = sShortDesc & " - COA Mapping"
            clsExtended.gs_ReplaceFileNameNotAllowSpecialChar(sImportBatchMapingSegment)

            ' The two bit flags are the only thing that changes between the three calls to the
            ' export procedure: (False, True) for the main report with segment columns, (False,
            ' False) for the main report without them, and (True, False) for the segment settings.
            ' The RDLC file is switched to match.
            If chkIncludeSegment.Checked Then
                sRDLCName = "COANewWithSegment.rdlc"
                prmIsRetriveEntitySegmentSetting.Value = False
                prmIsCOAWithSegment.Value = True
            Else
                sRDLCName = "COA.rdlc"
                prmIsRetriveEntitySegmentSetting.Value = False
                prmIsCOAWithSegment.Value = False
            End If

            dsCOASetup = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, prmGroupCode, prmEntityCode, prmIsRetriveEntitySegmentSetting, prmIsCOAWithSegment)

            ' Each gf_ExecuteExcel call gets a fresh ReportViewer. The later Open calls rely on
            ' the output being saved as strLocation\<name>.xls.
            gclsReport.gf_ExecuteExcel(True, rvwCOA, dsCOASetup, sReportName, sDatasetName, sRDLCName, sCompanyName, sTitle, strLocation, sImportBatchMapingSegment)

            sRDLCName = "COA_Level4.rdlc"
            ' The Level4 export is a plain query. It returns the company's level four accounts
            ' that have a level three parent, with blank AccSource columns, ordered by code and
            ' then level three code.
            sSQL = "SELECT DISTINCT '' AS AccSource, '' AS AccSouceDesc, ISNULL(COA_Code,'') AS COA_Code, " & _
                   "                ISNULL(A.Description,'') AS Description , ISNULL(COA_LevelThree_Code,'') AS L3COA_Code, " & _
                   "                ISNULL(B.Description,'') AS L3Description FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                   "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code WHERE A.GroupCode= '" & gCompanyCode & "' ORDER BY COA_Code, L3COA_Code"
            dsCOASetup = Nothing
            dsCOASetup = clsConnection.gf_ExecuteDataset(sSQL)

            rvwCOA = New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport.gf_ExecuteExcel(True, rvwCOA, dsCOASetup, sReportName, sDatasetName, sRDLCName, sCompanyName, sTitle, strLocation, "Level4")


            If chkIncludeSegment.Checked Then
                sRDLCName = "COA_Segment.rdlc"
                prmIsRetriveEntitySegmentSetting.Value = True
                prmIsCOAWithSegment.Value = False
                dsCOASetup = Nothing
                dsCOASetup = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, spName, prmGroupCode, prmEntityCode, prmIsRetriveEntitySegmentSetting, prmIsCOAWithSegment)

                rvwCOA = New Microsoft.Reporting.WinForms.ReportViewer
                gclsReport.gf_ExecuteExcel(True, rvwCOA, dsCOASetup, sReportName, sDatasetName, sRDLCName, sCompanyName, sTitle, strLocation, cboEntity.Text & "_Segment")

                Dim oExcel As New Microsoft.Office.Interop.Excel.Application
                Dim oExcel2 As New Microsoft.Office.Interop.Excel.Application
                Dim oBook As Microsoft.Office.Interop.Excel.Workbook
                Dim oBook2 As Microsoft.Office.Interop.Excel.Workbook
                Dim oSheet1 As New Microsoft.Office.Interop.Excel.Worksheet
                Dim oSheet2 As New Microsoft.Office.Interop.Excel.Worksheet
                Try
                    ' With segments, the main export's sheet is named COANewWithSegment after its
                    ' RDLC. It is renamed COA so both modes end with a sheet of that name.
                    oBook = oExcel.Workbooks.Open(strLocation & "\" & sImportBatchMapingSegment & ".xls")

                    oSheet1 = oBook.Sheets("COANewWithSegment")
                    oSheet1.Name = "COA"

                    oBook2 = oExcel2.Workbooks.Open(strLocation & "\" & cboEntity.Text & "_Segment.xls")
                    oSheet2 = oBook2.Sheets("COA_Segment")
                    ' Only A1:F1000 of the segment sheet is copied, so settings past row 1000 or
                    ' column F are left out.
                    oSheet2.Range("A1", "F1000").Copy()

                    ' The new sheet is added after the last one and then picked up as
                    ' Worksheets(Count), which is the sheet just added, before the paste.
                    oBook.Sheets.Add(, oBook.Worksheets.Item(oBook.Worksheets.Count))

                    oSheet1 = oBook.Worksheets(oBook.Worksheets.Count)
                    oSheet1.Paste()

                    oSheet1.Range("A1:F1000").WrapText = False
                    oExcel.ActiveWindow.DisplayGridlines = False

                    For i As Integer = 1 To 6
                        oSheet1.Columns(i).autofit()
                    Next

                    oSheet1.Name = "COA_Segment"
                    ' COA is selected again so the saved workbook opens on the mapping sheet.
                    oSheet1 = oBook.Sheets("COA")
                    oSheet1.Select()

                    oExcel.DisplayAlerts = False
                    oExcel2.DisplayAlerts = False

                    Dim strPath As String = oBook.Path

                    If strPath.Contains("http") = False Then
                        oBook.SaveAs(strLocation & "\" & sImportBatchMapingSegment & ".xls", True)
                    Else
                        oBook.Save()
                    End If
                    clsExtended.gf_KillExcelProcess(oExcel, oBook)
                    clsExtended.gf_KillExcelProcess(oExcel2, oBook2)

                    If System.IO.File.Exists(strLocation & "\" & cboEntity.Text & "_Segment.xls") Then
                        System.IO.File.Delete(strLocation & "\" & cboEntity.Text & "_Segment.xls")
                    End If
                Catch ex As Exception
                    ' Merge errors are swallowed after both Excel instances are closed. The
                    ' exported files already written stay on disk, and the Export audit entry
                    ' below is still written.
                    clsExtended.gf_KillExcelProcess(oExcel, oBook)
                    clsExtended.gf_KillExcelProcess(oExcel2, oBook2)
                End Try

            End If

            If Not chkIncludeSegment.Checked Then

                Dim oExcel As New Microsoft.Office.Interop.Excel.Application
                Dim oBook As Microsoft.Office.Interop.Excel.Workbook
                Dim oSheet As New Microsoft.Office.Interop.Excel.Worksheet
                Dim strPath As String

                ' The Finally block closes Excel even when Open or the column delete fails. That
                ' exception still reaches the outer handler, which reports it and returns False.
                Try
                    oBook = oExcel.Workbooks.Open(strLocation & "\" & sImportBatchMapingSegment & ".xls")

                    oSheet = oBook.Sheets("COA")
                    oSheet.Range("E1", "E1").EntireColumn.Delete()

                    oSheet = oBook.Sheets("COA")
                    oSheet.Select()

                    oExcel.DisplayAlerts = False
                    strPath = oBook.Path

                    If strPath.Contains("http") = False Then
                        oBook.SaveAs(strLocation & "\" & sImportBatchMapingSegment & ".xls", True)
                    Else
                        oBook.Save()
                    End If
                Finally
                    clsExtended.gf_KillExcelProcess(oExcel, oBook)
                End Try

            End If

            ' Reached only when the exports did not throw. The audit row records the directory,
            ' the file name and the entity name, and its success becomes the method's result.
            gf_LoadReport = clsExtended.gf_AuditTrialInsert(sFormName, strLocation, sImportBatchMapingSegment & ".xls", "", "", "", "", "", cboEntity.Text.Trim, _
                                                            "", "", "", "", "", "Export", False, "")

        Catch ex As Exception
            ' An IOException whose message says the file is in use by another process is reworded
            ' to tell the user the Excel file is already open. The test matches the English
            ' message text. Other errors go to the generic handler.
            If ex.GetType.ToString = "System.IO.IOException" Then
                Dim msg As String = ex.Message
                If msg.Contains("The process cannot access the file") And msg.Contains("because it is being used by another process") Then
                    msg = "The process cannot access to the Excel file because it is already open"
                End If
                gclsError.gf_ErrorHandler(msg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation, True)
            Else
                gclsError.gf_ErrorHandler(ex)
            End If
            gf_LoadReport = False

        End Try
    End Function

    ''' <summary>
    ''' Validates one of three screens, chosen by sType. ImportTB marks a blank entity, a blank
    ''' location and a forex rate not above zero on the ErrorProvider, and keeps checking, so
    ''' several marks can show at once. Formula asks for confirmation when the mapping grid has at
    ''' most one row. COAMap checks the level four accounts held in Cells(4).Tag against the
    ''' retained earnings, current P/L and level-one '98' accounts. Any other sType returns True.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboSubGroup As DrateTix.FMerge_LookUp, _
                                ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                ByRef sType As String, _
                                ByRef dgvMapFormula As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef txtCurRate As DrateTix.FMerge_NumberBox) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            If sType = "ImportTB" Then
                '-- validate entity name
                If cboEntity.Text = "" Then
                    ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                    gf_Validate = False
                End If

                '-- validate file location
                If txtLocation.Text = "" Then
                    ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("InvalidFile"))
                    gf_Validate = False
                End If

                '-- validate forex rate
                If CDbl(txtCurRate.Text) <= 0 Then
                    ' CDbl throws on text that is not a number. That goes to the Catch, which
                    ' reports the error and returns False instead of marking the box.
                    ErrorProvider.SetError(txtCurRate, clsError.resourcesError.GetString("InvalidForex"))
                    gf_Validate = False
                End If
            ElseIf sType = "Formula" Then
                ' Row counts of 0 or 1 bring up the MapFormulaBlank prompt; OK still passes
                ' validation and Cancel fails it.
                If dgvMapFormula.Rows.Count - 1 <= 0 Then
                    If gclsError.gf_ErrorHandler("MapFormulaBlank", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                        gf_Validate = True
                    Else
                        gf_Validate = False
                    End If
                End If
            ElseIf sType = "COAMap" Then
                Dim iNoREMapRE As Integer = 0
                Dim iNoCurrentPL As Integer = 0
                Dim iNoCurrentPLPreAcq As Integer = 0
                Dim iNoMappingRealisedGOD As Integer = 0

                Dim dsCOAMap As New DataSet
                Dim sSQL As String

                ' Fetches the company's level four accounts whose level one code is '98' by
                ' walking the four-level hierarchy. Mapping any grid row to one of these fails
                ' validation below.
                sSQL = "SELECT Fin_COA_Code FROM M_COA_LevelFour A WITH (NOLOCK) INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                       "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                       "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                       "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code " & _
                       "WHERE A.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '98'"
                dsCOAMap = clsConnection.gf_ExecuteDataset(sSQL)

                With dgvMapFormula
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            ' An empty Tag becomes 0 before the comparison, so a row with no
                            ' account matches none of the special accounts. Retained earnings
                            ' matches are counted: two rows tagged gRetainedEarning give
                            ' iNoREMapRE = 2. The current P/L checks only set a flag to 1.
                            If IIf(clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag)) = gRetainedEarning Then
                                iNoREMapRE = iNoREMapRE + 1
                            End If

                            If IIf(clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag)) = gCurrentPL Then
                                iNoCurrentPL = 1
                            End If

                            If IIf(clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag)) = CurrentPLPreAcq Then
                                iNoCurrentPLPreAcq = 1
                            End If

                            If dsCOAMap.Tables.Count > 0 Then
                                If dsCOAMap.Tables(0).Rows.Count > 0 Then
                                    For j As Integer = 0 To dsCOAMap.Tables(0).Rows.Count - 1
                                        If IIf(clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag) = "", 0, clsExtended.IsDBStrNull(.Rows(i).Cells(4).Tag)) = dsCOAMap.Tables(0).Rows(j)(0) Then
                                            iNoMappingRealisedGOD = iNoMappingRealisedGOD + 1
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End With

                ' Only zero retained earnings mappings fail; two or more still pass this check.
                ' The checks run in this order and stop at the first failure, so only one message
                ' is shown.
                If iNoREMapRE <> 1 Then
                    If iNoREMapRE = 0 Then
                        gclsError.gf_ErrorHandler("NoREMapRE", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        gf_Validate = False
                        Exit Function
                    End If
                End If

                If iNoCurrentPL = 1 Or iNoCurrentPLPreAcq = 1 Then
                    gclsError.gf_ErrorHandler("Current Profit/Loss or Current Profit/Loss(Pre-Acqusition) " & vbCrLf & "are not allow to be used in mapping process", _
                                              MessageBoxButtons.OK, MessageBoxIcon.None, True)
                    gf_Validate = False
                    Exit Function
                End If

                If iNoMappingRealisedGOD <> 0 Then
                    gclsError.gf_ErrorHandler("Level 1 Realised on disposal " & vbCrLf & "are not allow to be used in mapping process", _
                                              MessageBoxButtons.OK, MessageBoxIcon.None, True)
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks the sheet read from Excel before it is loaded. It needs at least one row and the
    ''' headers Code and Description in columns A and B. In batch mode it also needs AccountCode and
    ''' AccountDesc in C and D, then either nothing after D, or BusinessSegment, CustomerLocation
    ''' and AssetsLocation in E to G with nothing after G. Rows need non-blank values within length
    ''' limits, and codes must be unique. The first problem ends the check.
    ''' </summary>
    Private Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet, Optional ByRef blnBatch As Boolean = False, Optional ByRef blnIncludeSegment As Boolean = False, Optional ByRef sErrorMsg As String = "") As Boolean
        Dim drv, drvNext As DataRowView

        Try
            pf_ImportCOAExcelValidation = True
            With lExcelDataset.Tables(0)
                If .Rows.Count = 0 Then
                    gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    sErrorMsg = clsError.resourcesError.GetString("NoData")
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                If .Columns(0).Caption <> "Code" Then
                    gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    sErrorMsg = clsError.resourcesError.GetString("InvalidFile")
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                If .Columns(1).Caption <> "Description" Then
                    gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    sErrorMsg = clsError.resourcesError.GetString("InvalidFile")
                    pf_ImportCOAExcelValidation = False
                    Exit Function
                End If

                ' Batch header problems only set sErrorMsg and show no message box. Reading a
                ' column the sheet lacks throws, and the inner Catch turns that into the generic
                ' InvalidFile error. For example, with Include Segment on and only five columns,
                ' Columns(5) throws, so the CustomerLocation message is never reached.
                If blnBatch = True Then
                    Try
                        If .Columns(2).Caption <> "AccountCode" Then
                            sErrorMsg = "Missing AccountCode column or AccountCode is not in column C of selected excel file"
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If

                        If .Columns(3).Caption <> "AccountDesc" Then
                            sErrorMsg = "Missing AccountDesc column or AccountDesc is not in column D of selected excel file"
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If

                        ' With segments off, a sheet of more than four columns is rejected; with
                        ' segments on, the limit is seven.
                        If blnIncludeSegment = False Then
                            If .Columns.Count > 4 Then
                                sErrorMsg = "Include Segment checkbox is not enabled so column E onwards must not contain any data"
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If
                        End If

                        If blnIncludeSegment = True Then
                            If .Columns(4).Caption <> "BusinessSegment" Then
                                sErrorMsg = "Missing BusinessSegment column or BusinessSegment is not in column E of selected excel file"
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            If .Columns(5).Caption <> "CustomerLocation" Then
                                sErrorMsg = "Missing CustomerLocation column or CustomerLocation is not in column F of selected excel file"
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            If .Columns(6).Caption <> "AssetsLocation" Then
                                sErrorMsg = "Missing AssetsLocation column or AssetsLocation is not in column G of selected excel file"
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If

                            If .Columns.Count > 7 Then
                                sErrorMsg = "Column H onwards must not contain any data"
                                pf_ImportCOAExcelValidation = False
                                Exit Function
                            End If
                        End If
                    Catch ex As Exception
                        gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        sErrorMsg = clsError.resourcesError.GetString("InvalidFile")
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End Try
                End If


                ' Row problems show a message box but leave sErrorMsg untouched. Row numbers add 2
                ' to j because j is zero-based and the first sheet row holds the headers, so j = 0
                ' is sheet row 2.
                For j As Integer = 0 To .Rows.Count - 1
                    If clsExtended.IsDBStrNull(.Rows(j)(0)).Length <= 0 Then
                        gclsError.gf_ErrorHandler("Not allow to blank," & vbCrLf & "at row " & j + 2 & " in Code", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If

                    If clsExtended.IsDBStrNull(.Rows(j)(1)).Length <= 0 Then
                        gclsError.gf_ErrorHandler("Not allow to blank," & vbCrLf & "at row " & j + 2 & "In Description", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If

                    If clsExtended.IsDBStrNull(.Rows(j)(0)).Length > 20 Then
                        gclsError.gf_ErrorHandler("Code is over 20 characters, at Row " & j + 2 & vbCrLf & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If

                    If clsExtended.IsDBStrNull(.Rows(j)(1)).Length > 100 Then
                        gclsError.gf_ErrorHandler("Description is over 100 characters, at Row " & j + 2 & vbCrLf & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If

                    ' Codes may not contain a space anywhere. The blank check above has already
                    ' made sure the value is not empty here.
                    If clsExtended.IsDBStrNull(.Rows(j)(0)).Length > 0 Then
                        If CStr(.Rows(j)(0)).Contains(" ") Then
                            gclsError.gf_ErrorHandler(clsError.resourcesError.GetString("CodeWithSpace") & " at Row " & j + 2, MessageBoxButtons.OK, MessageBoxIcon.Warning, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    End If

                    If clsExtended.IsDBStrNull(.Rows(j)(1)).Length > 0 Then
                        ' Only a leading space is rejected in descriptions; spaces inside the text
                        ' or at its end are kept.
                        If .Rows(j)(1).ToString.Substring(0, 1) = " " Then
                            gclsError.gf_ErrorHandler("Description is contains ""space"" in front of the text, at Row " & j + 2 & vbCrLf & "please remove the space in front of the text before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    End If

                    ' In batch mode the account columns get the same rules as Code and
                    ' Description: not blank, AccountCode at most 20 characters, AccountDesc at
                    ' most 100.
                    If blnBatch = True Then
                        If clsExtended.IsDBStrNull(.Rows(j)(2)).Length <= 0 Then
                            gclsError.gf_ErrorHandler("Not allow to blank," & vbCrLf & "at row " & j + 2 & " in AccountCode", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If

                        If clsExtended.IsDBStrNull(.Rows(j)(3)).Length <= 0 Then
                            gclsError.gf_ErrorHandler("Not allow to blank," & vbCrLf & "at row " & j + 2 & "In AccountDesc", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If

                        If clsExtended.IsDBStrNull(.Rows(j)(2)).Length > 20 Then
                            gclsError.gf_ErrorHandler("AccountCode is over 20 characters, at Row " & j + 2 & vbCrLf & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If

                        If clsExtended.IsDBStrNull(.Rows(j)(3)).Length > 100 Then
                            gclsError.gf_ErrorHandler("AccountDesc is over 100 characters, at Row " & j + 2 & vbCrLf & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                            pf_ImportCOAExcelValidation = False
                            Exit Function
                        End If
                    End If
                Next

            End With

            With New DataView(lExcelDataset.Tables(0))           'check code cannot be same
                ' Sorting by Code puts equal codes next to each other, so comparing each row with
                ' the next finds any duplicate in one pass. For example, codes B, A, B sort to A,
                ' B, B, and the pair at positions 1 and 2 matches. A table with one row skips the
                ' loop.
                .Sort = "Code"
                For i As Integer = 0 To .Count - 2
                    drv = .Item(i)
                    drvNext = .Item(i + 1)
                    If drv.Item("Code").ToString = drvNext.Item("Code").ToString Then
                        gclsError.gf_ErrorHandler("Duplicate code " & drv.Item("Code").ToString, MessageBoxButtons.OK, MessageBoxIcon.Error, True)
                        pf_ImportCOAExcelValidation = False
                        Exit Function
                    End If
                Next
            End With

        Catch ex As Exception
            ' Any other exception raised during the checks is reported as InvalidIncorrectFile and
            ' also sets sErrorMsg.
            gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
            sErrorMsg = clsError.resourcesError.GetString("InvalidIncorrectFile")
            pf_ImportCOAExcelValidation = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the COA$ sheet of the file at txtLocation into lExcelDataset and validates it. It then
    ''' copies the data into a new SQL table, records the table's name in sTempDBTableName and
    ''' registers it in M_TableSequence. Tables left by earlier imports of the same company and
    ''' login are dropped first. Returns False when the file is open, cannot be read, fails
    ''' validation or cannot be bulk-copied.
    ''' </summary>
    Public Function gf_NewBatchGetChartOfAccount(ByRef txtLocation As DrateTix.FMerge_TextBox, _
                                            ByRef cboSubGroup As DrateTix.FMerge_LookUp, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef ProgressBar As System.Windows.Forms.ProgressBar, _
                                            ByRef lExcelDataset As DataSet, _
                                            ByRef sErrorMsg As String, _
                                            Optional ByRef blnBatch As Boolean = False, _
                                            Optional ByRef blnIncludeSegment As Boolean = False) As Boolean
        Try
            Dim sSQL As String

            Application.DoEvents()

            ' A workbook that is already open is rejected up front, with sErrorMsg set by
            ' gf_ValidateExcelFileIsOpen.
            If clsExtended.gf_ValidateExcelFileIsOpen(txtLocation.Text, sErrorMsg) = False Then
                gf_NewBatchGetChartOfAccount = False
                Exit Function
            End If

            If clsExtended.ExcelConnection(txtLocation.Text, lExcelDataset, "COA$", True, sErrorMsg) Then
                dsExcel = Nothing
                ' dsExcel is replaced before validation, so datasetExcel also exposes a sheet that
                ' then fails the checks.
                dsExcel = lExcelDataset

                Application.DoEvents()

                If pf_ImportCOAExcelValidation(lExcelDataset, blnBatch, blnIncludeSegment, sErrorMsg) = False Then
                    gf_NewBatchGetChartOfAccount = False
                    Exit Function
                End If

                '========== delete and drop previous table==========
                gf_DropPreviousTable()
                ' This cleanup runs before the new name is built, so once the new table is
                ' registered it is the only one listed for this company and login. Other logins'
                ' tables are left alone.
                gf_DeleteMTableSequence()

                ' The name parts are not zero-padded, so month 3 and hour 9 appear as _3_ and _9_.
                ' The millisecond part separates two imports made within the same second. The
                ' prefix Trx_<company>_<login>_ is what gf_DropPreviousTable and
                ' gf_DeleteMTableSequence match on.
                sTempDBTableName = "Trx_" & gCompanyCode & "_" & gLoginId & "_" & cboEntity.Text("Fin_Entity_Main_Code") & "_" & Now.Year & "_" & Now.Month & "_" & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond

                sSQL = "CREATE TABLE " & sTempDBTableName & "("

                With lExcelDataset.Tables(0)
                    For i As Integer = 0 To .Columns.Count - 1
                        Dim dataColumn As DataColumn
                        dataColumn = .Columns(i)

                        ' Each caption becomes a bracketed column name with spaces removed and any
                        ' ] doubled, so 'Account Code' becomes [AccountCode]. Only a column
                        ' captioned code, in any case, gets NVARCHAR(100); all others get
                        ' NVARCHAR(250).
                        sSQL = sSQL & "[" & Replace(Replace(dataColumn.Caption, " ", ""), "]", "]]") & "]"

                        If dataColumn.Caption.ToLower = "code" Then
                            sSQL = sSQL & " NVARCHAR(100), "
                        Else
                            sSQL = sSQL & " NVARCHAR(250), "
                        End If

                        dataColumn = Nothing
                    Next

                    ' GroupCode is added both to the SQL table and to the DataTable, so the
                    ' DataTable has the same column list as the new table. The added DataTable
                    ' column holds no values.
                    sSQL = sSQL & "GroupCode INT)"
                    .Columns.Add("GroupCode", GetType(Int32))
                End With

                clsConnection.gf_ExecuteDataset(sSQL)

                '========== save to temp table ==========
                If pclsCommon.gf_BulkCopy(sTempDBTableName, lExcelDataset.Tables(0)) = False Then
                    gf_NewBatchGetChartOfAccount = False
                    Exit Function
                End If

                ' The table is registered only after the bulk copy has succeeded. The '999999'
                ' value written here is what gf_DropPreviousTable and gf_DeleteMTableSequence
                ' select on.
                gf_InsertMTableSequence()

                gf_NewBatchGetChartOfAccount = True
            Else
                gf_NewBatchGetChartOfAccount = False
                Exit Function
            End If
        Catch ex As Exception
            gf_NewBatchGetChartOfAccount = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same kind of temp table from mapping rows already loaded rather than from a file.
    ''' AccSource, AccSouceDesc, COA_Code, Description, BizSegment, CLDesc and CADesc become the
    ''' seven columns a segment batch sheet carries. No validation runs here and dsExcel is not
    ''' changed.
    ''' </summary>
    Public Function gf_NewBatchGetChartOfAccount(ByRef dtblMapping As DataTable, _
                                            ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                            ByRef lExcelDataset As DataSet) As Boolean
        Try
            Dim orgTable As DataTable = New DataTable
            Dim sSQL As String
            Dim oDataRow As DataRow
            With orgTable
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("AccountCode", GetType(String))
                .Columns.Add("AccountDesc", GetType(String))
                .Columns.Add("BusinessSegment", GetType(String))
                .Columns.Add("CustomerLocation", GetType(String))
                .Columns.Add("AssetsLocation", GetType(String))
            End With

            With dtblMapping
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        oDataRow = orgTable.NewRow
                        oDataRow("Code") = .Rows(i)("AccSource")
                        oDataRow("Description") = .Rows(i)("AccSouceDesc")
                        oDataRow("AccountCode") = .Rows(i)("COA_Code")
                        oDataRow("AccountDesc") = .Rows(i)("Description")
                        oDataRow("BusinessSegment") = .Rows(i)("BizSegment")
                        oDataRow("CustomerLocation") = .Rows(i)("CLDesc")
                        oDataRow("AssetsLocation") = .Rows(i)("CADesc")
                        orgTable.Rows.Add(oDataRow)
                    Next
                End If
            End With

            ' The caller's lExcelDataset is replaced by a new dataset holding only the rebuilt
            ' table, so the caller sees exactly the rows that go into the temp table.
            lExcelDataset = New DataSet
            lExcelDataset.Tables.Add(orgTable)

            '========== delete and drop previous table==========
            gf_DropPreviousTable()
            gf_DeleteMTableSequence()

            sTempDBTableName = "Trx_" & gCompanyCode & "_" & gLoginId & "_" & cboEntity.Text("Fin_Entity_Main_Code") & "_" & Now.Year & "_" & Now.Month & "_" & Now.Day & "_" & Now.Hour & "_" & Now.Minute & "_" & Now.Second & "_" & Now.Millisecond

            sSQL = "CREATE TABLE " & sTempDBTableName & "("

            With lExcelDataset.Tables(0)
                For i As Integer = 0 To .Columns.Count - 1
                    Dim dataColumn As DataColumn
                    dataColumn = .Columns(i)

                    ' The captions here are fixed names without spaces or brackets, so they are
                    ' written into the SQL without brackets.
                    sSQL = sSQL & Replace(dataColumn.Caption, " ", "")

                    If dataColumn.Caption.ToLower = "code" Then
                        sSQL = sSQL & " NVARCHAR(100), "
                    Else
                        sSQL = sSQL & " NVARCHAR(250), "
                    End If

                    dataColumn = Nothing
                Next

                sSQL = sSQL & "GroupCode INT)"
                .Columns.Add("GroupCode", GetType(Int32))
            End With

            clsConnection.gf_ExecuteDataset(sSQL)

            '========== save to temp table ==========
            If pclsCommon.gf_BulkCopy(sTempDBTableName, lExcelDataset.Tables(0)) = False Then
                gf_NewBatchGetChartOfAccount = False
                Exit Function
            End If

            gf_InsertMTableSequence()

            gf_NewBatchGetChartOfAccount = True

        Catch ex As Exception
            gf_NewBatchGetChartOfAccount = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Passes the temp table to Movement_Trx_COAImport_TB_BatchMappping with group, sub-group,
    ''' entity and login. The procedure runs only when lExcelDataset has rows; otherwise the method
    ''' returns False. sTempDBTableName must come from an earlier gf_NewBatchGetChartOfAccount call
    ''' on this instance.
    ''' </summary>
    Public Function gf_NewBatchImportChartOfAccount(ByRef cboSubGroup As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef lExcelDataset As DataSet) As Boolean

        Try
            Dim sSPName As String
            Dim prmCompanyCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmTableName As SqlParameter
            Dim prmLoginId As SqlParameter

            sSPName = "Movement_Trx_COAImport_TB_BatchMappping"

            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmTableName = New SqlParameter("@sTableName", SqlDbType.NVarChar, 200)
            prmLoginId = New SqlParameter("@LoginId", SqlDbType.Int)

            Application.DoEvents()

            gf_NewBatchImportChartOfAccount = True

            prmCompanyCode.Value = gCompanyCode
            ' The sub-group and entity codes are read from the lookups' Fin_Entity_Main_Code
            ' column, the same source the temp table name took its entity part from.
            prmSubGroupCode.Value = cboSubGroup.Text("Fin_Entity_Main_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmTableName.Value = sTempDBTableName
            prmLoginId.Value = gLoginId

            With lExcelDataset.Tables(0)
                If .Rows.Count > 0 Then
                    Application.DoEvents()
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmCompanyCode, prmSubGroupCode, prmEntityCode, prmTableName, prmLoginId)
                Else
                    gf_NewBatchImportChartOfAccount = False
                End If
            End With

        Catch ex As Exception
            gf_NewBatchImportChartOfAccount = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_COA_Mapping_BatchMapping for the selected sub-group and entity. Unlike the
    ''' import step, it takes no table name. Returns True on success, or False after reporting an
    ''' error.
    ''' </summary>
    Public Function gf_NewBatchChartOfAccountMapping(ByRef cboSubGroup As DrateTix.FMerge_LookUp, _
                                                     ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSPName As String
            Dim prmCompanyCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter

            sSPName = "Movement_COA_Mapping_BatchMapping"

            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)

            Application.DoEvents()

            prmCompanyCode.Value = gCompanyCode
            prmSubGroupCode.Value = cboSubGroup.Text("Fin_Entity_Main_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmCompanyCode, prmSubGroupCode, prmEntityCode)

            Application.DoEvents()

            gf_NewBatchChartOfAccountMapping = True
        Catch ex As Exception
            gf_NewBatchChartOfAccountMapping = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the level four results, reloads the mapping grid and highlights rows that have no
    ''' account. Returns False if the update procedure fails (the grid is then left untouched), if
    ''' any row has no Fin_COA_Code, or on an error. A failed grid reload sets False, but the
    ''' highlight loop still runs over whatever the grid holds.
    ''' </summary>
    Public Function gf_NewBatchUpdateLevelFourMapResult(ByRef dgvCOAMapResult As DrateTix.FMerge_DataGridViewEntry, _
                                                        ByRef cboSubGroup As DrateTix.FMerge_LookUp, _
                                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                        ByRef chkAll As CheckBox) As Boolean
        Try
            Dim iNoOfVacant As Integer
            iNoOfVacant = 0
            gf_NewBatchUpdateLevelFourMapResult = True

            If Not gf_NewBatchUpdateLevelFourMapResultDetail(cboSubGroup, cboEntity) Then
                gf_NewBatchUpdateLevelFourMapResult = False
                Exit Function
            End If
            Application.DoEvents()

            If gf_InitializeMapResult(dgvCOAMapResult, cboSubGroup, cboEntity, chkAll) = True Then
                gf_NewBatchUpdateLevelFourMapResult = True
            Else
                gf_NewBatchUpdateLevelFourMapResult = False
            End If

            With dgvCOAMapResult
                Dim drRow As DataGridViewRow
                'Change the unmap item into yellow color
                For iRow As Integer = 0 To .Rows.Count - 1
                    drRow = .Rows(iRow)
                    ' A row whose hidden Fin_COA_Code gives 0 through IsDBNumberNothing counts as
                    ' vacant. For example, three such rows give iNoOfVacant = 3, yellow cells in
                    ' columns 1 to 4, and a False result.
                    If clsExtended.IsDBNumberNothing(drRow.Cells("Fin_COA_Code").Value) = 0 Then
                        drRow.Cells(1).Selected = True
                        drRow.Cells(1).Style.BackColor = Color.LightGoldenrodYellow
                        drRow.Cells(2).Style.BackColor = Color.LightGoldenrodYellow
                        drRow.Cells(3).Style.BackColor = Color.LightGoldenrodYellow
                        drRow.Cells(4).Style.BackColor = Color.LightGoldenrodYellow
                        iNoOfVacant = iNoOfVacant + 1
                    End If
                Next
            End With

            If iNoOfVacant > 0 Then
                gf_NewBatchUpdateLevelFourMapResult = False
                Exit Function
            End If

        Catch ex As Exception
            gf_NewBatchUpdateLevelFourMapResult = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_UpdateLevelFourMapResult_BatchMapping against the current temp table for the
    ''' selected sub-group and entity. gf_NewBatchUpdateLevelFourMapResult calls it before reloading
    ''' the grid.
    ''' </summary>
    Public Function gf_NewBatchUpdateLevelFourMapResultDetail(ByRef cboSubGroup As DrateTix.FMerge_LookUp, _
                                                              ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSPName As String
            Dim prmCompanyCode As SqlParameter
            Dim prmSubGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmTableName As SqlParameter

            sSPName = "Movement_UpdateLevelFourMapResult_BatchMapping"

            prmCompanyCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmTableName = New SqlParameter("@sTableName", SqlDbType.NVarChar, 200)

            gf_NewBatchUpdateLevelFourMapResultDetail = True
            prmCompanyCode.Value = gCompanyCode
            prmSubGroupCode.Value = cboSubGroup.Text("Fin_Entity_Main_Code")
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            prmTableName.Value = sTempDBTableName

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmCompanyCode, prmSubGroupCode, prmEntityCode, prmTableName)

        Catch ex As Exception
            gf_NewBatchUpdateLevelFourMapResultDetail = False
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Drops the current temp table if one was created, ignoring errors. Its M_TableSequence row
    ''' stays behind, so the next gf_DropPreviousTable tries that drop again and skips the error,
    ''' and gf_DeleteMTableSequence then removes the row.
    ''' </summary>
    Public Function gf_DropTable() As Boolean
        Try
            Dim sSQL As String

            If sTempDBTableName <> "" Then
                sSQL = "DROP TABLE " & sTempDBTableName
                clsConnection.gf_ExecuteDataset(sSQL)
            End If

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Registers the current temp table with Fin_UpdateSeq '999999'. Errors are swallowed, so a
    ''' failed insert leaves the table unregistered without any message.
    ''' </summary>
    Private Function gf_InsertMTableSequence() As Boolean
        Try
            Dim ds As DataSet
            Dim sSQL As String

            sSQL = "INSERT INTO M_TableSequence(Fin_TableName, Fin_UpdateSeq)" & _
                   "VALUES('" & sTempDBTableName & "', '999999')"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Drops each registered temp table of this company and login. Each drop has its own Try, so a
    ''' table that is already gone, for example after gf_DropTable, does not stop the others. The
    ''' M_TableSequence rows are left for gf_DeleteMTableSequence, which both
    ''' gf_NewBatchGetChartOfAccount overloads call right after this.
    ''' </summary>
    Private Function gf_DropPreviousTable() As Boolean
        Try
            Dim ds As DataSet
            Dim sSQL As String
            Dim i As Integer

            sSQL = "SELECT * FROM M_TableSequence WITH (NOLOCK) WHERE Fin_UpdateSeq = '999999'"

            ds = clsConnection.gf_ExecuteDataset(sSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                Try
                                    ' Only this user's own earlier tables in this group are dropped;
                                    ' another user's import may still be reading its table.
                                    If CStr(.Rows(i)("Fin_TableName")).StartsWith("Trx_" & gCompanyCode & "_" & gLoginId & "_") Then
                                        sSQL = "DROP TABLE " & .Rows(i)("Fin_TableName")
                                        clsConnection.gf_ExecuteDataset(sSQL)
                                    End If
                                Catch ex As Exception

                                End Try

                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Removes the M_TableSequence rows of this company and login, ignoring errors. Unlike the
    ''' other SQL in this class, the prefix is passed as a parameter rather than concatenated into
    ''' the text.
    ''' </summary>
    Public Function gf_DeleteMTableSequence() As Boolean
        Try
            Dim sSQL As String

            ' Only this user's rows in this group go, as gf_DropPreviousTable drops only this
            ' user's tables.
            sSQL = "DELETE FROM M_TableSequence WHERE Fin_UpdateSeq = '999999' AND LEFT(Fin_TableName, LEN(@sPrefix)) = @sPrefix"

            ' LEFT(..., LEN(@sPrefix)) = @sPrefix acts as a starts-with test. The trailing
            ' underscore keeps logins apart: with company 12 and login 5, the prefix Trx_12_5_
            ' matches Trx_12_5_3_... but not Trx_12_55_3_...
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.Text, sSQL, New SqlParameter("@sPrefix", "Trx_" & gCompanyCode & "_" & gLoginId & "_"))

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Opens strDirectory\strFileName, deletes each sheet named COA_SegmentError (the sheet
    ''' gf_UpdateMapSegmentationNew adds), and saves. Alerts are turned off first so Excel does not
    ''' ask to confirm each sheet deletion. Excel is closed on both the success and the error path,
    ''' and an error returns False.
    ''' </summary>
    Public Function gf_DeleteErrorWorksheet(ByRef strDirectory As String, ByRef strFileName As String) As Boolean
        Dim oExcel As New Microsoft.Office.Interop.Excel.Application
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook
        Dim oSheet As New Microsoft.Office.Interop.Excel.Worksheet
        Dim strPath As String

        oExcel.DisplayAlerts = False

        Try
            gf_DeleteErrorWorksheet = True

            oBook = oExcel.Workbooks.Open(strDirectory & "\" & strFileName)

            For Each oSheet In oBook.Worksheets
                If oSheet.Name = "COA_SegmentError" Then
                    oSheet.Delete()
                End If
            Next

            strPath = oBook.Path

            If strPath.Contains("http") = False Then
                oBook.SaveAs(strDirectory & "\" & strFileName)
            Else
                oBook.Save()
            End If
            clsExtended.gf_KillExcelProcess(oExcel, oBook)
        Catch ex As Exception
            gf_DeleteErrorWorksheet = False
            clsExtended.gf_KillExcelProcess(oExcel, oBook)
        End Try
    End Function

    Public Function pf_SaveEffectiveCOA(ByRef sEntityCode As String, ByRef sEffectivePeriodCode As String, ByRef sOtherGroupFileCode As String) As Boolean
        Try
            Dim prmGroupCode As SqlParameter
            Dim prmEntityCode As SqlParameter
            Dim prmSEffectivePeriodCode As SqlParameter
            Dim prmIsRunFromOtherFunction As SqlParameter
            Dim sGroupCode As String = ""

            pf_SaveEffectiveCOA = True
            Dim sSPName As String = "Movement_COA_To_EffectiveCOA_Process"

            If sOtherGroupFileCode = "" Then sGroupCode = clsData.GroupId Else sGroupCode = sOtherGroupFileCode

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            prmSEffectivePeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            prmIsRunFromOtherFunction = New SqlParameter("@blnFromOther", SqlDbType.Bit)

            prmGroupCode.Value = sGroupCode
            prmEntityCode.Value = sEntityCode
            prmSEffectivePeriodCode.Value = sEffectivePeriodCode
            prmIsRunFromOtherFunction.Value = False

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, prmGroupCode, prmEntityCode, prmSEffectivePeriodCode, prmIsRunFromOtherFunction)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            pf_SaveEffectiveCOA = False
        End Try

    End Function

End Class
