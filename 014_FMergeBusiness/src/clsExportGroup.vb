' Exports one consolidation group's figures for a chosen period into a compressed file, and
' supplies the form setup and validation for that export. gf_IntializeForm fills the group and
' period lookups, and the gf_Validate overloads check the group, the period and the target folder.
' ExportData then runs four stored procedures, each through a gf_ProcessReport* helper, and merges
' their first result tables into one DataSet as TB, TBSegment, TBOCI and TBSegmentYTD. It stops
' the export if TB holds any of the listed profit and loss accounts. Otherwise it writes the
' DataSet as XML with its schema, compresses the file and logs the export to the audit trail.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports DrateTix

Public Class clsExportGroup
    Inherits clsData
    Dim SDate As Date
    Dim EDate As Date
    ''' <summary>
    ''' Copied from the global gTransactionYearType when the form is initialised, and shown in the
    ''' from-period label.
    ''' </summary>
    Public pgTransactionYearType As String
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Full path of the uncompressed export file built by the last ExportData run.
    ''' </summary>
    Dim sPath As String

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
    ''' Name is ByRef, so the caller's form title becomes the menu description for code
    ''' C_Export_Group when that row exists, and keeps its old value when it does not.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtExportLocation As FMerge_TextBox, ByRef Name As String _
                                      , ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef lblFromPeriod As Label, ByRef sConsoleDefaultDir As String) As Boolean
        Try
            pgTransactionYearType = gTransactionYearType
            ' The export folder comes from the caller's default directory and is locked against
            ' typing, so it can only change through code outside this method.
            txtExportLocation.Text = sConsoleDefaultDir
            txtExportLocation.Enabled = False

            Dim sSql As String
            Dim ds As DataSet
            Dim Table As DataTable
            Dim Row As DataRow
            sSql = "SELECT Description FROM M_Menu WITH (NOLOCK) WHERE Code= 'C_Export_Group'"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            Table = ds.Tables(0)
            If Table.Rows.Count > 0 Then
                Name = Table.Rows(0)("Description")
            End If
            Table = Nothing

            With cboPeriod
                clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            End With

            lblFromPeriod.Text = pgTransactionYearType

            ' The group lookup lists entity descriptions joined to their main codes and history,
            ' and returns Description; ExportData later reads Fin_Entity_Main_Code from the chosen
            ' row.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code " & _
                                "INNER JOIN Trx_Entity_History ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "

                ' Limits the list to entities of the current company code that are flagged as
                ' groups, and doubles any single quote in the code so the SQL literal stays
                ' intact.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & Replace(gCompanyCode, "'", "''") & "' AND M_Entity_Main.IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Checks in order, stopping at the first failure: group chosen, then period chosen, then the
    ''' folder rules of the two-argument overload. Each failure marks the offending control on the
    ''' ErrorProvider. On an exception the error is reported and the function ends with the Boolean
    ''' default, False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                            ByVal cboPeriod As FMerge_LookUp, _
                                            ByVal cboGroup As FMerge_LookUp, _
                                            ByRef txtLocation As FMerge_TextBox) As Boolean

        Try
            ErrorProvider.Clear()
            If cboGroup.Text = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("SubGroupEntityBlank"))
                Return False
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            If gf_Validate(ErrorProvider, txtLocation) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function
    ''' <summary>
    ''' Checks that the location is not blank after trimming and that the folder exists. Only the
    ''' blank case moves focus to the text box. An exception is reported without ending the
    ''' application, and the result is False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                            ByRef txtImportLocation As DrateTix.FMerge_TextBox) As Boolean

        Try
            gf_Validate = True

            ErrorProvider.Clear()


            If txtImportLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtImportLocation.Focus()
                Return False
            End If

            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False

                Exit Function
            End If


            gf_Validate = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' The progress bar maximum of 6 matches the six Increment(1) calls on the success path, so a
    ''' full run fills the bar before it is reset to 0. If the folder does not exist, nothing runs
    ''' and the Boolean default, False, is returned. The same period lookup is passed as both the
    ''' from and the to period, so every procedure covers that single period.
    ''' </summary>
    Public Function ExportData(ByRef txtExportLocation As DrateTix.FMerge_TextBox, ByRef ProgressBar As ProgressBar, ByRef cboGroup As FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                        ByRef lblStatus As Label, ByRef sFormName As String) As Boolean
        Try
            Dim gdstProcessData As New DataSet
            Dim actionDB As String
            ProgressBar.Maximum = 6
            If clsExtended.CheckFolderExists(txtExportLocation.Text) Then

                actionDB = "\Export"

                ProgressBar.Increment(1)
                lblStatus.Text = "Exporting Group ..."
                ' Lets the status label repaint before the stored procedure call blocks the UI
                ' thread.
                Application.DoEvents()

                gdstProcessData = gf_ProcessReport(cboPeriod, cboPeriod, cboGroup)

                'progress bar increase
                ProgressBar.Increment(1)

                'Check if NP not balance at TB then cannot export Fin Group
                Dim sFinCodeForPL As String = ""
                Dim dsFinCodeForPL As New DataSet
                ' Collects the level-one code 52 account codes for this company, except the
                ' account stored as CurrentPL in M_GroupProfile, which ISNULL reads as 0 when it
                ' is null.
                Dim strSql As String = "SELECT Fin_COA_Code FROM ListCOA WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND COA_LevelOne_Code = '52' AND       Fin_COA_Code <> (SELECT ISNULL(CurrentPL,0) FROM M_GroupProfile WITH (NOLOCK)  " & _
                                      "                      WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "')"
                dsFinCodeForPL = clsConnection.gf_ExecuteDataset(strSql)
                With dsFinCodeForPL
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                For Intx As Integer = 0 To .Rows.Count - 1
                                    With .Rows(Intx)
                                        sFinCodeForPL = sFinCodeForPL & .Item("Fin_COA_Code") & ","
                                    End With
                                Next
                            End If
                        End With
                    End If
                End With

                ' Drops the trailing comma, so codes 101 and 102 become "101,102" and the filter
                ' below reads Fin_COA_Code IN (101,102).
                If sFinCodeForPL <> "" Then sFinCodeForPL = sFinCodeForPL.Remove(sFinCodeForPL.Length - 1, 1)
                With gdstProcessData
                    If .Tables.Count > 0 Then
                        ' Only the first result table of Movement_Export_Group was renamed TB; any
                        ' further tables it returns keep their default names.
                        With .Tables(.Tables.IndexOf("TB"))
                            If .Rows.Count > 0 AndAlso sFinCodeForPL <> "" Then
                                Dim ArRwPL() As DataRow
                                ArRwPL = .Select("Fin_COA_Code IN (" & sFinCodeForPL & ")")
                                ' A matching row means one of those accounts still carries a
                                ' balance in TB, so the export is refused. The progress bar and
                                ' status are cleared before the message is shown.
                                If ArRwPL.Length > 0 Then
                                    ProgressBar.Value = 0
                                    lblStatus.Text = ""
                                    Application.DoEvents()
                                    gclsError.gf_ErrorHandler("ExportFailPL", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                                    Return False
                                End If
                            End If
                        End With
                    End If
                End With

                ' Each helper renames its first table, so Merge adds the results as separate
                ' tables rather than folding rows into one table of the same name.
                gdstProcessData.Merge(gf_ProcessReportSegment(cboPeriod, cboPeriod, cboGroup))

                'progress bar increase
                ProgressBar.Increment(1)

                gdstProcessData.Merge(gf_ProcessReportOCI(cboPeriod, cboPeriod, cboGroup))

                'progress bar increase
                ProgressBar.Increment(1)

                gdstProcessData.Merge(gf_ProcessReportSegmentYTD(cboPeriod, cboPeriod, cboGroup))

                'progress bar increase
                ProgressBar.Increment(1)

                Dim dsSecond As New DataSet
                Dim sYear As String = ""
                Dim sPeriod As String = ""
                Dim sSQL As String

                ' Looks up the fiscal year and period numbers for the chosen period code. They go
                ' into the file name and the audit entry.
                sSQL = "SELECT FiscalYear, FiscalPeriod FROM M_Year WITH (NOLOCK) INNER JOIN M_Period WITH (NOLOCK) ON M_Year.Fin_Year_Code = M_Period.Fin_Year_Code WHERE M_Year.GroupCode = '" & _
                                Replace(gCompanyCode, "'", "''") & "' AND Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' "

                dsSecond = clsConnection.gf_ExecuteDataset(sSQL)

                With dsSecond
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' If several rows come back, the last one wins; if none do, year
                                ' and period stay empty and the file name starts with "FY-".
                                For i As Integer = 0 To .Rows.Count - 1
                                    With .Rows(i)
                                        sYear = .Item("FiscalYear")
                                        sPeriod = .Item("FiscalPeriod")
                                        ' Pads a single-digit period so names sort correctly, for
                                        ' example period 3 becomes "03" while 12 stays "12".
                                        If sPeriod.Length = 1 Then sPeriod = "0" & sPeriod
                                    End With
                                Next
                            End If
                        End With
                    End If
                End With

                If txtExportLocation.Text = Application.StartupPath & actionDB Then
                    sPath = txtExportLocation.Text & "\FY" & sYear & "-" & sPeriod & "-" & cboGroup.Text & "-" & DateTime.Now.ToString("yyyyMMddHHmm") & ".Fingroup"

                Else
                    sPath = txtExportLocation.Text & "\FY" & sYear & "-" & sPeriod & "-" & cboGroup.Text & "-" & DateTime.Now.ToString("yyyyMMddHHmm") & ".Fingroup"


                End If
                ' The schema is written with the data, so a reader of the file can rebuild the
                ' table structure and column types, not only the values.
                gdstProcessData.WriteXml(sPath, XmlWriteMode.WriteSchema)

                'Compress File
                clsExtended.CompressFile(sPath)

                'progress bar increase
                ProgressBar.Increment(1)
                ' Only the compressed output remains in the folder after this delete.
                File.Delete(sPath)

                ProgressBar.Value = 0
                lblStatus.Text = ""
                Application.DoEvents()

                'Log into Audit Trail
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", "", "", "", sYear, sPeriod, "", "Export", False, "") = False Then
                    Return False
                End If
                Call gclsError.gf_ErrorHandler("ExportSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
                Return True

            End If
        Catch ex As Exception
            ' Any exception from the helpers or the file steps lands here. The UI is reset, the
            ' error is reported, and the function returns False.
            ProgressBar.Value = 0
            lblStatus.Text = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Runs Movement_Export_Group at level 4 and names the first result table "TB". Any error is
    ''' passed on to the caller.
    ''' </summary>
    Private Function gf_ProcessReport(ByRef cboFromPeriod As FMerge_LookUp, _
                                    ByRef cboToPeriod As FMerge_LookUp, _
                                    ByRef cboEntity As FMerge_LookUp) As DataSet
        ' This helper has no Try block, so a database error or a missing lookup value goes to
        ' ExportData's handler. The level goes in as the text "4" and is converted for the Int
        ' parameter.
        Dim InParamgGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
        Dim InParamEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
        Dim InParamFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim InParamToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
        Dim InParamLevel As New SqlParameter("@intLevel", SqlDbType.Int)


        InParamgGroup.Value = gCompanyCode
        InParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
        InParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
        InParamToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
        InParamLevel.Value = "4"

        Dim ds As DataSet
        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_Group", InParamgGroup, InParamEntity, InParamFromPeriod, InParamToPeriod, InParamLevel)

        ds.Tables(0).TableName = "TB"
        Return ds
    End Function

    ''' <summary>
    ''' Same parameters and level as gf_ProcessReport, but it calls the segment procedure and names
    ''' its first table TBSegment.
    ''' </summary>
    Private Function gf_ProcessReportSegment(ByRef cboFromPeriod As FMerge_LookUp, _
                                   ByRef cboToPeriod As FMerge_LookUp, _
                                   ByRef cboEntity As FMerge_LookUp) As DataSet
        Dim InParamgGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
        Dim InParamEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
        Dim InParamFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim InParamToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
        Dim InParamLevel As New SqlParameter("@intLevel", SqlDbType.Int)


        InParamgGroup.Value = gCompanyCode
        InParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
        InParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
        InParamToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")
        InParamLevel.Value = "4"

        Dim ds As DataSet
        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_GroupSegment", InParamgGroup, InParamEntity, InParamFromPeriod, InParamToPeriod, InParamLevel)

        ds.Tables(0).TableName = "TBSegment"
        Return ds
    End Function
    Private Function gf_ProcessReportOCI(ByRef cboFromPeriod As FMerge_LookUp, _
                                ByRef cboToPeriod As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp) As DataSet
        Dim InParamgGroup As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim InParamEntity As New SqlParameter("@EntityCode", SqlDbType.Int)
        Dim InParamFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim InParamToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)

        InParamgGroup.Value = gCompanyCode
        InParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
        InParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
        InParamToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")

        Dim ds As DataSet
        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_OCIGroup", InParamgGroup, InParamEntity, InParamFromPeriod, InParamToPeriod)

        ds.Tables(0).TableName = "TBOCI"
        Return ds
    End Function
    Private Function gf_ProcessReportSegmentYTD(ByRef cboFromPeriod As FMerge_LookUp, _
                                  ByRef cboToPeriod As FMerge_LookUp, _
                                  ByRef cboEntity As FMerge_LookUp) As DataSet
        Dim InParamgGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
        Dim InParamEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
        Dim InParamFromPeriod As New SqlParameter("@FinFromPeriod", SqlDbType.Int)
        Dim InParamToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)

        InParamgGroup.Value = gCompanyCode
        InParamEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
        InParamFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
        InParamToPeriod.Value = cboToPeriod.Text("Fin_Period_Code")

        Dim ds As DataSet
        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_Export_GroupSegmentYTD", InParamgGroup, InParamEntity, InParamFromPeriod, InParamToPeriod)

        ds.Tables(0).TableName = "TBSegmentYTD"
        Return ds
    End Function
    ''' <summary>
    ''' Requests the entity hierarchy for the chosen group up to the chosen period, passing no
    ''' parent value and Nested 0. On an error it reports the problem and returns Nothing.
    ''' </summary>
    Private Function pf_RetrieveGroupHierachy(ByRef cboGroup As FMerge_LookUp, _
                                               ByRef cboPeriod As FMerge_LookUp) As DataSet
        Try
            Dim InToPeriod As SqlParameter
            Dim InEntity As SqlParameter
            Dim InParent As SqlParameter
            Dim InGroup As SqlParameter
            Dim InNested As SqlParameter

            InGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            InParent = New SqlParameter("@FinParent", SqlDbType.Int)
            InEntity = New SqlParameter("@FinEntity", SqlDbType.Int)
            InToPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            InNested = New SqlParameter("@Nested", SqlDbType.Int)

            InGroup.Value = gCompanyCode
            InParent.Value = Nothing
            InEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            InToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            InNested.Value = 0

            Return clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_Entity_Hierachy", InGroup, InParent, InEntity, InToPeriod, InNested)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The ByRef parameters SDate and EDate hide the class fields of the same names, so the first
    ''' row's dates go to the caller's variables. When no row matches, they keep their incoming
    ''' values.
    ''' </summary>
    Private Function pf_RetrieveStartEndDate(ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef SDate As Date, _
                                            ByRef EDate As Date) As Boolean
        Try
            Dim strSql As String
            Dim ds As DataSet
            Dim Table As DataTable
            Dim Row As DataRow
            strSql = "SELECT StartDate, EndDate " & _
                     "FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code='" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "' "
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            SDate = .Rows(0)("StartDate")
                            EDate = .Rows(0)("EndDate")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Opens its own connection, separate from clsConnection's helpers, and fills the named table
    ''' into the caller's DataSet. AddWithKey also loads primary key information, so later fills can
    ''' match rows by key.
    ''' </summary>
    Public Sub ExecuteDataset(ByVal strSql As String, ByVal sTblName As String, ByRef ds As DataSet)

        Dim sqlcmd As New SqlCommand
        Dim sqlCon As New SqlConnection(clsConnection.strConnection)
        Dim ddapBatchUser As SqlDataAdapter = Nothing

        Try

            sqlCon.Open()

            sqlcmd.Connection = sqlCon
            sqlcmd.CommandText = strSql
            sqlcmd.CommandType = CommandType.Text
            ddapBatchUser = New SqlDataAdapter(sqlcmd)
            ddapBatchUser.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ddapBatchUser.Fill(ds, sTblName)
        Finally
            If Not ddapBatchUser Is Nothing Then ddapBatchUser.Dispose()
            sqlCon.Close()
        End Try


    End Sub

    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            gf_ValidateBatchProcessUserSecurities = True

            ' The answer comes entirely from gf_ValidateAllowProcessForm for the ExportSubGrp form
            ' and the current UserGroupId; an exception is reported and yields False.
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("ExportSubGrp", UserGroupId)


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function
End Class
