' Sets up the consolidated data extract export screen. The seven-argument gf_IntializeForm loads
' the period lookup, calls the two-argument overload to set up both entity lookups, points the
' template pack lookup at the group's packs of the given type, and then builds the setup grid
' through gf_initializedgvSetup. The grid columns are rebuilt on every call, and rows are filled
' from a parameterized query on the chosen pack. GroupId and clsConnection.strConnection are read
' by all three methods. On an exception, each method passes it to gclsError.gf_ErrorHandler and
' returns False, because no Return is reached.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness

''' <summary>
''' Set-up of the data extract export screens: the period, report grouping entity and template
''' pack lookups, and the grid of the pack's templates with the corresponding period and number
''' of years/quarters/periods each data format may need.
''' </summary>
Partial Public Class clsTrxDataExtractExportConsol
    Inherits clsData

    ''' <summary>sTemptPackType picks the packs of one export screen (10000, 15000 or 20000).</summary>
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As FMerge_LookUp, ByRef cboRptGrpEntity1 As FMerge_LookUp, ByRef cboRptGrpEntity2 As FMerge_LookUp, _
                                               ByRef cboTemplatePack As FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef dgvSetup As FMerge_DataGridViewEntry, _
                                               ByVal sTemptPackType As String) As Boolean
        Try
            ' A new instance replaces whatever this field held, each time the form is initialized.
            pclsTrxAdvIntercoStockImportBatch = New clsTrxAdvIntercoStockImportBatch
            lblFromPeriod.Text = TransactionYearType
            gf_retrieveLookUpPeriod(cboFromPeriod, "")
            gf_IntializeForm(cboRptGrpEntity1, cboRptGrpEntity2)
            With cboTemplatePack
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_DataExtractExport_TemptPack_Code, Code, Description FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK)"
                ' Single quotes in sTemptPackType are doubled, so the value stays inside its SQL
                ' string literal.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND TemptPackType = '" & Replace(sTemptPackType, "'", "''") & "'"
                .OrderBy = "ORDER BY Code"
                ' The lookup shows the description, while other methods read the pack key through
                ' Text("Fin_DataExtractExport_TemptPack_Code"), as gf_initializedgvSetup does.
                .ReturnValue = "Description"
            End With
            ' The grid is built last, so it reads the pack lookup after it is configured; if that
            ' lookup has no text yet, the grid gets only its columns.
            gf_initializedgvSetup(dgvSetup, cboTemplatePack, cboFromPeriod)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lists the group's reporting groups (Etype 1) and entities (Etype 2). A group and its holding
    ''' entity share a code, so the key is "code|Etype"; callers use the part before the "|".
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboRptGrpEntity1 As FMerge_LookUp, ByRef cboRptGrpEntity2 As FMerge_LookUp) As Boolean
        Try
            ' Both lookups receive the same query, so one loop over a two-item array sets them up
            ' alike.
            For Each cbo As FMerge_LookUp In New FMerge_LookUp() {cboRptGrpEntity1, cboRptGrpEntity2}
                With cbo
                    .ConnectionString = clsConnection.strConnection
                    ' The code is cast to NVARCHAR(20) so it can be joined to the '|' suffix. An
                    ' entity with IsGroup = 1 appears twice, once per Etype, for example as
                    ' "A01|1" and "A01|2", which keeps each key unique.
                    .SetQuerry = ";WITH tblTmp(Fin_Entity_Main_Code, Description, Etype) AS ( " & _
                                 "    SELECT CAST(A.Fin_Entity_Main_Code AS NVARCHAR(20)) + '|1', B.Description, 1 " & _
                                 "    FROM M_Entity_Main A WITH (NOLOCK) INNER JOIN M_Entity_Details B WITH (NOLOCK) ON A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                                 "    WHERE Group_Code = '" & GroupId & "' AND IsGroup = 1 " & _
                                 "    UNION ALL " & _
                                 "    SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR(20)) + '|2', Description, 2 FROM M_Entity_Main WITH (NOLOCK) " & _
                                 "    WHERE Group_Code = '" & GroupId & "' " & _
                                 ") SELECT Fin_Entity_Main_Code, Description, Etype FROM tblTmp"
                    ' Ordering by Etype first lists every reporting group before any entity, each
                    ' block sorted by description.
                    .OrderBy = "ORDER BY Etype, Description"
                    .ReturnValue = "Description"
                End With
            Next
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' One row per template of the chosen pack; no pack leaves the grid empty. Column 7
    ''' (CorrespondingPeriod, a lookup keeping the FiscalPeriod in its Tag) and column 8
    ''' (NumberOfYrQtrPeriod) are the ones gf_DatagridLookupColumn edits.
    ''' </summary>
    Public Function gf_initializedgvSetup(ByRef dgvSetup As FMerge_DataGridViewEntry, ByRef cboTemplatePack As FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp) As Boolean
        Try
            With dgvSetup
                ' The grid is rebuilt from nothing on each call, so calling it again after the
                ' pack changes does not add duplicate columns.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("Fin_DataExtractExport_Tempt_Code", "Fin_DataExtractExport_Tempt_Code")
                .Columns.Add("Code", "Template Setup Code")
                .Columns.Add("Description", "Template Setup Description")
                .Columns.Add("DataSource", "DataSource")
                .Columns.Add("DataSourceDesc", "Data Source")
                .Columns.Add("DataFormat", "DataFormat")
                .Columns.Add("DataFormatDesc", "Data Format")
                ' This column takes index 7 only because seven columns (0 to 6) were added before
                ' it; reordering the Add calls would shift both indexes used below.
                .Columns.Add(New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).Name = "CorrespondingPeriod"
                .Columns(7).HeaderText = "Corresponding Period"
                .Columns(7).Tag = "FiscalPeriod"
                .Columns.Add(New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(8).Name = "NumberOfYrQtrPeriod"
                .Columns(8).HeaderText = "No. of Year / Quarter / Period"
                ' Columns 0 to 6 come from the query and are read-only, so only the period and
                ' count columns can be edited.
                For i As Integer = 0 To 6
                    .Columns(i).ReadOnly = True
                Next
                ' Hidden columns still hold their codes for other code to read from each row.
                .Columns("Fin_DataExtractExport_Tempt_Code").Visible = False
                .Columns("DataSource").Visible = False
                .Columns("DataFormat").Visible = False
                .AllowUserToAddRows = False
                .RowHeadersVisible = False
            End With

            ' With no pack chosen, the grid keeps its columns and no rows, and the call still
            ' counts as a success.
            If cboTemplatePack.Text.Trim = "" Then Return True
            ' The SELECT list follows the order of the first seven grid columns, because rows are
            ' added by position from ItemArray. The group and pack code are passed as
            ' SqlParameters rather than joined into the text.
            Dim dsData As DataSet = gf_ExecuteStoredProcedureDataSet(CommandType.Text, _
                "SELECT C.Fin_DataExtractExport_Tempt_Code, C.Code, C.Description, C.DataSource, D.Description AS DataSourceDesc, " & _
                "       C.DataFormat, E.Description AS DataFormatDesc FROM M_DataExtractExport_TemptPack_Consol_Main A WITH (NOLOCK) " & _
                "     INNER JOIN M_DataExtractExport_TemptPack_Consol_Detail B WITH (NOLOCK) ON A.Fin_DataExtractExport_TemptPack_Code = B.Fin_DataExtractExport_TemptPack_Code " & _
                "     INNER JOIN M_DataExtractExport_TemptSetup_Consol C WITH (NOLOCK) ON B.Fin_DataExtractExport_Tempt_Code = C.Fin_DataExtractExport_Tempt_Code " & _
                "     INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.DataSource = D.ParameterID " & _
                "     INNER JOIN M_SystemParameter E WITH (NOLOCK) ON C.DataFormat = E.ParameterID " & _
                "WHERE A.GroupCode = @GroupCode AND A.Fin_DataExtractExport_TemptPack_Code = @TemptPackCode AND " & _
                "      D.ParameterType = 'DataExtractExportSource' AND E.ParameterType = 'DataExtractExportDataFormat' ORDER BY C.Code", _
                New SqlParameter("@GroupCode", GroupId), New SqlParameter("@TemptPackCode", cboTemplatePack.Text("Fin_DataExtractExport_TemptPack_Code")))
            If dsData.Tables.Count > 0 Then
                For Each drData As DataRow In dsData.Tables(0).Rows
                    ' Each row supplies seven values for nine columns, so the period and count
                    ' cells start empty.
                    dgvSetup.Rows.Add(drData.ItemArray)
                Next
            End If
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
