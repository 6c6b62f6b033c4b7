' Supports a batch screen that imports or exports advanced interco stock files for a list of
' entities. The screen's lookups are bound to queries filtered by the current GroupId, and the
' entity grid is built with extra FileName, Progress, Status and Select columns that the
' validation methods later read by name. gf_Validate checks the screen's controls in a fixed order
' and stops at the first failure, leaving a single ErrorProvider message. For an import it also
' compares fiscal years through gf_checkOpeningYear and calls gf_ValidateYearLock. The grid
' therefore has to be built by gf_dgvInitialize before any validation runs.
Imports System.Text
Imports FMergeBusiness.clsExtended
Imports DataAccess.Database
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports System.Data
Imports System.ComponentModel

Imports System.Windows.Forms
Imports System.IO
Imports RalviRel
Imports RalviRel.clsTextFileEntity
Imports DrateTix

Partial Public Class clsTrxAdvIntercoStockImportBatch : Inherits clsData

#Region "Variable Declaration"

    ''' <summary>
    ''' Set by the first gf_IntializeForm overload from TransactionYearType and shown in the period
    ''' label; it keeps that value until the next initialisation.
    ''' </summary>
    Public pgTransactionYearType As String
    Dim pclsBatchRptAdvIntercoDetails As New clsBatchRptAdvIntercoDetails
    Dim pclsTrxAdvIntercoStockEntry As New clsTrxAdvIntercoStockEntry
    Dim pclsIntercoAdvInterco As New clsIntercoAdvInterco
    Dim pclsAutomationCOA As New RalviRel.clsAutomationCOA
    Dim pclsCommonUseCode As New clsCommonUseCode
    Dim strSellingWsName As String = "Selling"
    Dim strPurchaseWsName As String = "Purchase"
    Dim strUnrealProfWsName As String = "UnrealisedProfit"
    Dim strErrorWsNme As String = "ErrorList"
    Dim strStockWsName As String = "Stock items"
    Dim strEntityWsName As String = "Entity name"
#End Region

#Region "Implements MustOverride"
    ''' <summary>
    ''' These required overrides have no body, so the Boolean ones return False and
    ''' gf_RetrieveRecord returns Nothing. The screen's work is done by the overloads further down.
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
#End Region

#Region "Initialize Control"
    ''' <summary>
    ''' Copies the transaction year type to the label, fills the period lookup, and sets up the
    ''' export and import option lookups only when those controls are passed. The export list reads
    ''' a different ParameterType for a sub-group. The import list always reads
    ''' 'AdvInterInvInvTranOption', so it shows the same choices as the non-sub-group export list.
    ''' The function never assigns its result, so it returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboPeriod As FMerge_LookUp, ByRef lblPeriod As Label, ByRef blnSubGroup As Boolean, Optional ByRef cboExportOption As FMerge_LookUp = Nothing, Optional ByRef cboImportOption As FMerge_LookUp = Nothing) As Boolean
        Try
            pgTransactionYearType = TransactionYearType
            lblPeriod.Text = pgTransactionYearType
            gf_retrieveLookUpPeriod(cboPeriod, "")

            If Not cboExportOption Is Nothing Then
                With cboExportOption
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    If Not blnSubGroup Then
                        .WhereClause = "WHERE ParameterType = 'AdvInterInvInvTranOption'"
                    Else
                        .WhereClause = "WHERE ParameterType = 'AdvInterInvInvTranSubGrpExportOption'"
                    End If
                    .OrderBy = "ORDER BY ParameterID"
                    .ReturnValue = "Description"
                    .ReturnID("1", "ParameterID")
                End With
            End If

            If Not cboImportOption Is Nothing Then
                With cboImportOption
                    .ConnectionString = clsConnection.strConnection
                    .SetQuerry = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    .WhereClause = "WHERE ParameterType = 'AdvInterInvInvTranOption'"
                    .OrderBy = "ORDER BY ParameterID"
                    .ReturnValue = "Description"
                    .ReturnID("1", "ParameterID")
                End With
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Lists the batch names saved for the current group and the given form name. Single quotes in
    ''' the form name are doubled so they cannot end the SQL string literal early. No result is
    ''' assigned, so the function returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT BatchName AS Description FROM Trx_AdvInterco_Stock_Import_Default_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND FormName = '" & Replace(sFormName, "'", "''") & "' ORDER BY BatchName"
                .ReturnValue = "Description"
                .AllowTextValidating = False
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads entities through Finproc_M_Entity_MainSelect using the group and IEntityType, which
    ''' defaults to 0. It binds a sorted copy of the first result table, then appends four working
    ''' columns at fixed indexes 8 to 11. Those indexes assume the procedure returns at least eight
    ''' columns. Any exception is swallowed without a message, and the function always returns
    ''' False.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvSummary As FMerge_DataGridViewEntry, Optional ByRef IEntityType As Integer = 0) As Boolean
        Dim dsEntity As DataSet
        Dim dtEntity As DataTable
        Dim pGroupCode, pIEntityType As SqlParameter
        Dim strProcedure As String
        Dim dvEntity As DataView

        Try
            pGroupCode = New SqlParameter("@Group_Code", SqlDbType.Int)
            pIEntityType = New SqlParameter("@IEntityType", SqlDbType.Int)
            strProcedure = "Finproc_M_Entity_MainSelect"
            pGroupCode.Value = GroupId
            pIEntityType.Value = IEntityType
            dsEntity = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strProcedure, New SqlParameter() {pGroupCode, pIEntityType})

            dtEntity = New DataTable
            With dsEntity
                If .Tables.Count > 0 Then
                    ' The Clone result is replaced at once by ToTable, which copies the rows in
                    ' the DataView's order. The grid therefore shows companies sorted by
                    ' Description and then GroupName, and the order in the source table is left
                    ' unchanged.
                    dtEntity = .Tables(0).Clone
                    dvEntity = New DataView(.Tables(0))
                    dvEntity.Sort = "Description, GroupName"
                    dtEntity = dvEntity.ToTable("")
                End If
            End With

            dgvSummary.Columns.Clear()
            With dgvSummary
                .Columns.Clear()
                .DataSource = dsEntity.Tables(0)
                .Refresh()
                .DataSource = dtEntity
                .Refresh()

                ' These columns come from the procedure but are only hidden, not removed. Their
                ' values stay reachable through the rows' cells.
                .Columns("Fin_Entity_Main_Code").Visible = False
                .Columns("Group_Code").Visible = False
                .Columns("IsGroup").Visible = False
                .Columns("GroupName").Visible = False
                .Columns("TrxDate").Visible = False
                .Columns("EntityType").Visible = False
                .Columns("Imediate_Holding_Company_Code").Visible = False

                .Columns("Description").HeaderText = "Company"
                .Columns("Description").Width = 130
                .Columns("Description").ReadOnly = True

                ' Column widths come from header length multiplied by a factor. "File Name" is 9
                ' characters × 21 = 189, "Progress" is 8 × 16 = 128, "Status" is 6 × 21 = 126, and
                ' "Select" is 6 × 10 = 60.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "File Name"
                .Columns(8).Name = "FileName"
                .Columns(8).Width = Len(.Columns(8).HeaderText) * 21

                .Columns.Insert(9, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(9).HeaderText = "Progress"
                .Columns(9).Name = "Progress"
                .Columns(9).Width = Len(.Columns(9).HeaderText) * 16
                .Columns(9).ReadOnly = True

                .Columns.Insert(10, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(10).HeaderText = "Status"
                .Columns(10).Name = "Status"
                .Columns(10).Width = Len(.Columns(10).HeaderText) * 21
                .Columns(10).ReadOnly = True

                ' Select is the only editable column added here. Both validation overloads and
                ' gf_ValidateCopy find it by the name "Select".
                .Columns.Insert(11, New DataGridViewCheckBoxColumn)
                .Columns(11).HeaderText = "Select"
                .Columns(11).Width = Len(.Columns(11).HeaderText) * 10
                .Columns(11).Name = "Select"
                .Columns(11).ReadOnly = False
            End With
            dgvSummary.RowHeadersVisible = False
        Catch ex As Exception
        End Try
    End Function
#End Region

#Region "Validate Control"
    ''' <summary>
    ''' Checks the screen in this order: batch name (Save only), period, opening year and year lock
    ''' (Import only), folder, option combo, at least one selected row, then file names. sType
    ''' defaults to "Save". Clearing the ErrorProvider first means only the newest failure is shown.
    ''' An exception is reported without rethrowing and gives False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef blnIsSubGroup As Boolean, ByRef rbtnImport As RadioButton, ByRef cboExportOption As FMerge_LookUp, ByRef cboImportOption As FMerge_LookUp, ByRef txtLocation As FMerge_TextBox, Optional ByVal sType As String = "Save") As Boolean
        Dim intSelected As Integer
        Dim blnOpeningYear As Boolean
        Dim intRow As Integer

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If sType = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                ' This limit applies only when saving, since it protects the stored batch name.
                ' Import and Process never check the batch text.
                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Import is refused when the chosen period falls in the group's opening fiscal year.
            ' gf_ValidateYearLock runs only if that check passes, and it sets its own error
            ' message.
            If sType = "Import" Then
                blnOpeningYear = False
                blnOpeningYear = gf_checkOpeningYear(cboPeriod)
                If blnOpeningYear Then
                    ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("OpeningYearNotAllowTrans"))
                    gf_Validate = False
                    Exit Function
                End If

                If Not gf_ValidateYearLock(ErrorProvider, cboPeriod) Then
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If txtLocation.Text.Trim = "" Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("LocationBlank"))
                txtLocation.Focus()
                gf_Validate = False
                Exit Function
            End If

            If CheckFolderExists(txtLocation.Text) = False Then
                ErrorProvider.SetError(txtLocation, clsError.resourcesError.GetString("locationNotExists"))
                gf_Validate = False
                Exit Function
            End If

            ' A sub-group always needs an import option. Otherwise the import radio button decides
            ' whether the import or the export option combo must be filled.
            If blnIsSubGroup Then
                If cboImportOption.Text.Trim = "" Then
                    ErrorProvider.SetError(cboImportOption, clsError.resourcesError.GetString("DefineData"))
                    gf_Validate = False
                    Exit Function
                End If
            Else
                If Not rbtnImport.Checked Then
                    If cboExportOption.Text.Trim = "" Then
                        ErrorProvider.SetError(cboExportOption, clsError.resourcesError.GetString("DefineData"))
                        gf_Validate = False
                        Exit Function
                    End If
                Else
                    If cboImportOption.Text.Trim = "" Then
                        ErrorProvider.SetError(cboImportOption, clsError.resourcesError.GetString("DefineData"))
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            ' The loop stops at the first checked row, so intSelected can only be 0 or 1. It is a
            ' presence flag rather than a count.
            intSelected = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For intRow = 0 To .Rows.Count - 1
                        ' CBool of a cell that was never ticked (Nothing) gives False, so such
                        ' rows count as unselected.
                        If CBool(.Rows(intRow).Cells("Select").Value) Then
                            intSelected = intSelected + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If intSelected = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            ' File names are required only when files will be read. For a sub-group that is an
            ' Import. Otherwise it is a Process with the import radio button checked. Save never
            ' checks them.
            If blnIsSubGroup Then
                If sType = "Import" Then
                    If Not gf_Validate(dgvDetail) Then
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            Else
                If sType = "Process" And rbtnImport.Checked Then
                    If Not gf_Validate(dgvDetail) Then
                        gf_Validate = False
                        Exit Function
                    End If
                End If
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Walks the rows in order and requires a file name on each selected row. The first blank one
    ''' gets an ErrorText on its FileName cell, and the method returns False at once. Selected rows
    ''' that pass before it have their old error text cleared. Rows after it keep whatever error
    ''' text they had.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef dgvDetail As FMerge_DataGridViewEntry) As Boolean
        Dim intRow As Integer

        Try
            gf_Validate = True
            If dgvDetail.Rows.Count > 0 Then
                For intRow = 0 To dgvDetail.Rows.Count - 1
                    If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                        ' Under late binding, a cell value of Nothing compares equal to "", so an
                        ' untouched FileName cell counts as blank.
                        If dgvDetail.Rows(intRow).Cells("FileName").Value = "" Then
                            dgvDetail.Rows(intRow).Cells("FileName").ErrorText = clsError.resourcesError.GetString("FileNotExits")
                            gf_Validate = False
                            Exit Function
                        End If
                        dgvDetail.Rows(intRow).Cells("FileName").ErrorText = ""
                    End If
                Next
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the selected period belongs to the group's opening fiscal year. It runs
    ''' three queries: the lowest Fin_Year_Code for the group, that code's FiscalYear, and the
    ''' FiscalYear of the year holding the chosen period. For example, if the year codes are 3, 5
    ''' and 7 and the period lies in year 3, both queries return year 3's FiscalYear and the result
    ''' is True. Errors are swallowed and give False.
    ''' </summary>
    Private Function gf_checkOpeningYear(ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim dsYear As DataSet
        Dim strCurrentYear, strOpeningYear, strFinYearCode, strSQL As String

        Try
            gf_checkOpeningYear = False
            dsYear = New DataSet
            strSQL = ""
            strOpeningYear = ""
            ' Starting from "0" means that when the group has no years, the second query looks up
            ' code "0". strOpeningYear then stays empty unless a year with that code exists.
            strFinYearCode = "0"

            strSQL = "SELECT MIN(Fin_Year_Code) AS Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "'"
            dsYear = clsConnection.gf_ExecuteDataset(strSQL)
            With dsYear
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then strFinYearCode = IsDBStrNull(.Rows(0)("Fin_Year_Code"))
                    End With
                End If
            End With

            strSQL = "SELECT FiscalYear FROM M_Year WITH (NOLOCK) WHERE Fin_Year_Code = '" & strFinYearCode & "'"
            dsYear.Dispose()
            dsYear = clsConnection.gf_ExecuteDataset(strSQL)
            With dsYear
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then strOpeningYear = IsDBStrNull(.Rows(0)("FiscalYear"))
                    End With
                End If
            End With

            strCurrentYear = CurrentYear
            ' The period's code is read from the lookup's Fin_Period_Code column and its quotes
            ' are doubled before being placed in the nested query.
            strSQL = "SELECT FiscalYear FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                     "      Fin_Year_Code IN (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                     "                        WHERE GroupCode = '" & GroupId & "' AND " & _
                     "                              Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "')"
            dsYear.Dispose()
            dsYear = clsConnection.gf_ExecuteDataset(strSQL)
            With dsYear
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then strCurrentYear = IsDBStrNull(.Rows(0)("FiscalYear"))
                    End With
                End If
            End With

            ' If the period's year is not found or is null, the comparison falls back to
            ' CurrentYear.
            If strCurrentYear = "" Then strCurrentYear = CurrentYear

            ' The years are compared as strings, so they must match exactly as stored in
            ' FiscalYear.
            If strCurrentYear = strOpeningYear Then gf_checkOpeningYear = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any row is either ticked or already has a file name. An empty grid
    ''' or an exception gives False. Because Or evaluates both sides, FileName is read even for
    ''' ticked rows.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Dim intRow As Integer

        Try
            gf_ValidateCopy = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For intRow = 0 To .Rows.Count - 1
                        With .Rows(intRow)
                            If .Cells("Select").Value = True Or IsDBStrNull(.Cells("FileName").Value) <> "" Then
                                gf_ValidateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateCopy = False
        End Try
    End Function
#End Region

End Class
