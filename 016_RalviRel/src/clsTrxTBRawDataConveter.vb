' Sets up and checks a trial balance raw data conversion screen. The initialiser loads companies
' from a stored procedure into the grid, hides their key columns and adds File Name, Rounding Diff
' Code, Progress, Status and Select columns, then binds the period and batch lookups. The large
' gf_Validate overload relies on those column names, so the initialiser must run first. It checks
' the batch, period, folders, column mapping, prefix, thresholds and grid rows in a fixed order,
' and hands the folder checks to the three-argument overload. pgTransactionYearType is filled
' during initialisation and shown beside the period.
Imports FMergeBusiness
Imports System
Imports System.io
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop


Partial Public Class clsTrxTBRawDataConveter
    Inherits FMergeBusiness.clsData

    ' What gf_RetrieveDeleteRecord returns: 1 when the batch is there, as its callers test, else 0.
    Enum BusinessStatus
        NoDataFound = 0
        Ok = 1
    End Enum

    Dim pclsWProcessTB As New clsWProcessTB
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    ''' <summary>
    ''' Copied from TransactionYearType when the form is initialised and displayed in lblFromPeriod.
    ''' </summary>
    Public pgTransactionYearType As String

    Private xlApp As Microsoft.Office.Interop.Excel.Application
    Private xlWorkBook As Microsoft.Office.Interop.Excel.Workbook
    Private xlWorkSheet As Microsoft.Office.Interop.Excel.Worksheet
    Dim sErrorMsg As String
    Dim sErrorType As String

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
    ''' Fills the grid with group companies, adds five working columns and points the period and
    ''' batch lookups at the current group and form; errors go to the shared handler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            pgTransactionYearType = TransactionYearType
            Dim spGroupParam As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim spIEntityType As New SqlParameter("@IEntityType", SqlDbType.Int)
            Dim strSQL As String = "Finproc_M_Entity_MainSelect"
            Dim dsTemp As DataSet
            spGroupParam.Value = GroupId
            spIEntityType.Value = 2
            dsTemp = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, spGroupParam, spIEntityType)
            Dim dtblDetailEntry As New DataTable


            With dsTemp
                If .Tables.Count > 0 Then
                    dtblDetailEntry = .Tables(0).Clone

                    ' The DataView sorts by company name, with GroupName breaking ties, and
                    ' ToTable copies the rows in that order into the table bound below.
                    Dim dv As New DataView(.Tables(0))
                    dv.Sort = "Description, GroupName"
                    dtblDetailEntry = dv.ToTable("")
                End If

            End With

            ' The inserted columns stay on the grid when DataSource changes, so clearing first
            ' keeps a second initialisation from adding them twice.
            dgDetailEntry.Columns.Clear()

            With dgDetailEntry
                .DataSource = dtblDetailEntry
                .Refresh()                              'To display the hidden column in original position
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("IsGroup").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("Description").ReadOnly = True
                .Columns("EntityType").HeaderText = "Entity Type"
                .Columns("EntityType").ReadOnly = True

                ' Inserting at 8 through 12 puts the working columns after the first eight bound
                ' columns; Insert throws if the bound table gives fewer than eight, and the Catch
                ' reports it.
                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"


                .Columns.Insert(9, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(9).HeaderText = "Rounding Diff Code"
                .Columns(9).Name = "RoundDiffCode"
                .Columns(9).Tag = "Code" 'ColumnName in SQL

                .Columns.Insert(10, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(10).HeaderText = "Progress"
                .Columns(10).Name = "Progress"
                .Columns(10).ReadOnly = True

                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(11).HeaderText = "Status"
                .Columns(11).Name = "Status"
                .Columns(11).ReadOnly = True

                ' Select is one of the few editable columns; gf_Validate treats any ticked row as
                ' chosen for the run.
                .Columns.Insert(12, New DataGridViewCheckBoxColumn)
                .Columns(12).HeaderText = "Select"
                .Columns(12).Name = "Select"
                .Columns(12).ReadOnly = False

                .Columns("Description").Width = 120
                .Columns("EntityType").Width = 100
                .Columns("FileName").Width = 150
                .Columns("RoundDiffCode").Width = 140
                .Columns("Progress").Width = 80
                .Columns("Status").Width = 140
                .Columns("Select").Width = 60

            End With

            'Period
            gf_retrieveLookUpPeriod(cboPeriod, "")

            'Show Year Type
            lblFromPeriod.Text = pgTransactionYearType

            ' Batch
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' Lists each batch name once, even if several rows share it, for reuse or
                ' overwrite.
                .SetQuerry = "SELECT DISTINCT " & _
                                "BatchName AS Description " & _
                             "FROM Trx_TBRawData_Converter_Main WITH (NOLOCK)"
                ' Single quotes in the form name are doubled so the name stays inside its SQL
                ' literal; GroupId is inserted as it is.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND formName = '" & Replace(sFormName, "'", "''") & "'"
                .ReturnValue = "Description"
            End With

            dgDetailEntry.RowHeadersVisible = False

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)

        End Try


    End Function

    ''' <summary>
    ''' Returns True only if every check passes; all checks before the row loops stop at the first
    ''' failure and mark one control. sType adds checks: Save needs a batch name, Process needs a
    ''' period, and Export skips the per-row file and profile checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                ByRef txtExportLocation As DrateTix.FMerge_TextBox, ByRef txtStartRow As DrateTix.FMerge_NumberBox, ByRef txtAccCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef txtDr As DrateTix.FMerge_TextBox, ByRef txtCr As DrateTix.FMerge_TextBox, ByRef txtPrefix As DrateTix.FMerge_TextBox, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef btnBrowseExport As Button, ByRef btnBrowseImport As Button, ByRef sType As String, ByRef txtMinThres As DrateTix.FMerge_NumberBox, ByRef txtMaxThres As DrateTix.FMerge_NumberBox, ByRef chkUseTBFormatProfile As CheckBox) As Boolean
        Try
            Dim nCount As Integer
            Dim r As Integer
            Dim i As Integer
            Dim sSQL As String

            gf_Validate = True
            ErrorProvider.Clear()
            Dim dsTemp As New DataSet

            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                ElseIf cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max250Char"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            If sType = "Process" Then
                If cboPeriod.Text = "" Then
                    ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' Both folders use the same check; each call clears the ErrorProvider, which is safe
            ' because any earlier failure has already returned.
            If gf_Validate(ErrorProvider, txtImportLocation, btnBrowseImport) = False Then
                gf_Validate = False
                Exit Function
            End If

            If gf_Validate(ErrorProvider, txtExportLocation, btnBrowseExport) = False Then
                gf_Validate = False
                Exit Function
            End If

            ' With a TB format profile the start row and column letters come from each entity's
            ' profile, which the row loop checks instead.
            If chkUseTBFormatProfile.Checked = False Then
                If IsDBNumberNull(txtStartRow.Text) = 0 Then 'Cannot be 0
                    ErrorProvider.SetError(txtStartRow, clsError.resourcesError.GetString("StartRowZero"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtAccCode.Text = "" Then
                    ErrorProvider.SetError(txtAccCode, clsError.resourcesError.GetString("InvalidAccCode"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtDesc.Text = "" Then
                    ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtDr.Text = "" Then
                    ErrorProvider.SetError(txtDr, clsError.resourcesError.GetString("InvalidDr"))
                    gf_Validate = False
                    Exit Function
                End If

                If txtCr.Text = "" Then
                    ErrorProvider.SetError(txtCr, clsError.resourcesError.GetString("InvalidCr"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            If txtPrefix.Text = "" Then
                ErrorProvider.SetError(txtPrefix, clsError.resourcesError.GetString("InvalidPrefix"))
                gf_Validate = False
                Exit Function
            End If


            ' The constants bound the range as the code uses them: the minimum threshold may not
            ' go below -10 and the maximum may not go above 10.
            Const dThresholdMaxValue = -10
            Const dThresholdMinValue = 10

            Dim min As Double = IsDBNumberNull(txtMinThres.Text)
            Dim max As Double = IsDBNumberNull(txtMaxThres.Text)

            If min < dThresholdMaxValue Then
                ErrorProvider.SetError(txtMinThres, clsError.resourcesError.GetString("MinThresError"))
                gf_Validate = False
                Exit Function
            End If

            If max > dThresholdMinValue Then
                ErrorProvider.SetError(txtMaxThres, clsError.resourcesError.GetString("MaxThresError"))
                gf_Validate = False
                Exit Function
            End If


            ' For example, min -5 and max 3 pass; min -12 fails the previous check; min 4 and max
            ' 2 fail here, with both boxes marked.
            If min > max Then
                ErrorProvider.SetError(txtMinThres, clsError.resourcesError.GetString("MaxLessThanMinTresError"))
                ErrorProvider.SetError(txtMaxThres, clsError.resourcesError.GetString("MaxLessThanMinTresError"))
                gf_Validate = False
                Exit Function
            End If

            ' Clears Status, Progress and colour on every row before any row check, so results
            ' from an earlier run disappear even when validation fails below.
            With dgvDetails

                For i = 0 To .Rows.Count - 1
                    .Rows(i).Cells("Status").Value = ""
                    .Rows(i).Cells("Progress").Value = 0
                    .Rows(i).Cells("Status").Style.BackColor = Color.White
                Next

                ' Stops at the first ticked row, so nCount is only 0 or 1; an untouched checkbox
                ' cell counts as unticked.
                For r = 0 To .Rows.Count - 1
                    If .Rows(r).Cells("Select").Value Then
                        nCount += 1
                        gf_Validate = True
                        Exit For
                    End If
                Next

                ' The error is placed on the first row's Select cell; if the grid has no rows,
                ' Rows(0) throws and the Catch returns False.
                If nCount = 0 Then      ' validate in not null
                    .Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                    gf_Validate = False
                    Exit Function
                Else                ' remove validate msg
                    .Rows(0).Cells("Select").ErrorText = ""
                End If


                If Not sType = "Export" Then
                    nCount = 0
                    If .Rows.Count > 0 Then
                        ' Unlike the checks above, this loop visits every selected row and marks
                        ' each problem before failing, so the user sees all of them at once;
                        ' nCount now counts problems.
                        For iRow = 0 To .Rows.Count - 1
                            .Rows(iRow).Cells("FileName").ErrorText = ""
                            .Rows(iRow).Cells("Status").ErrorText = ""
                            If .Rows(iRow).Cells("Select").Value Then
                                ' In Visual Basic an empty cell compares equal to "", so a row
                                ' with no file chosen is flagged too.
                                If .Rows(iRow).Cells("FileName").Value = "" Then
                                    .Rows(iRow).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                                    nCount += 1
                                End If

                                'Adding validation if the tb format profile is missing.
                                If chkUseTBFormatProfile.Checked = True Then
                                    ' Runs one query per selected row, with quotes in the entity
                                    ' code doubled; an empty result means the entity has no
                                    ' profile.
                                    sSQL = "SELECT * FROM M_Entity_TBFormatProfile WITH (NOLOCK) " & _
                                            "WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
                                            "      Fin_Entity_Main_Code = '" & Replace(Convert.ToString(.Rows(iRow).Cells("Fin_Entity_Main_Code").Value), "'", "''") & "'"
                                    dsTemp = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQL)
                                    If dsTemp.Tables.Count > 0 Then
                                        If dsTemp.Tables(0).Rows.Count = 0 Then
                                            .Rows(iRow).Cells("Status").ErrorText = clsError.resourcesError.GetString("MissingTBFormatProfile")
                                            nCount += 1
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        ' For example, two ticked rows, one with no file and one with no profile,
                        ' give nCount 2 and validation fails.
                        If nCount <> 0 Then
                            gf_Validate = False
                            Exit Function
                        End If
                    End If
                End If

            End With

        Catch ex As Exception
            ' Any exception is reported, and the form treats the input as invalid.
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Passes only if the path is filled in and clsExtended.CheckFolderExists finds it; a missing
    ''' folder is marked on the browse button rather than the text box.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef btnBrowseImport As Button) As Boolean

        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If txtImportLocation.Text = "" Then
                ErrorProvider.SetError(txtImportLocation, clsError.resourcesError.GetString("SelectFile"))
                gf_Validate = False
                Exit Function
            End If

            If clsExtended.CheckFolderExists(txtImportLocation.Text) = False Then
                ErrorProvider.SetError(btnBrowseImport, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function

End Class
