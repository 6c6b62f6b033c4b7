' Maintains tax rate records for the current group: a main row with code and description, one
' default rate per financial year, and one rate per period. The detail initializer builds the year
' grid and loads a period table that the caller keeps and passes back into the retrieve and save
' overloads; retrieve fills the text boxes, grid and period table from the database. Save writes
' the main row, an audit entry, and then each year row and its period rows inside one transaction,
' rolling back on any failure. Delete can run in its own transaction or inside the save, and
' gf_ValidateDelete checks whether other tables still refer to a rate before removal.
Imports System.Windows.Forms
Imports DrateTix
Imports FMergeBusiness

Public Class clsInterco_TaxRate_Setup
    Inherits clsData


    Public pgTransactionYearType As String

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
    ''' Fills the summary grid with every tax rate main row of the current group, sorted by Code.
    ''' The grid's columns come from the query result, so the names used below must exist in
    ''' M_TaxRate_Main; if one is missing, the indexer throws and the error handler reports it.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext) As Boolean

        Try

            Dim strSQL As String
            Dim ds As DataSet

            strSQL = "SELECT * FROM M_TaxRate_Main WITH (NOLOCK)" & _
                        " WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY Code"

            ds = clsConnection.gf_ExecuteDataset(strSQL)


            With dgvSummary.dgvData

                ' Binding the table generates the columns automatically, which is why the hide and
                ' header steps can only follow this line.
                .DataSource = ds.Tables(0)


                .Refresh()

                .Columns("Fin_TaxRateCode").Visible = False
                .Columns("GroupCode").Visible = False

                .Columns("Code").HeaderText = "Code"
                .Columns("Description").HeaderText = "Description"

            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds the detail grid with one row per financial year of the group, and replaces dsPeriod
    ''' with all periods of the group plus an empty TaxRate column. The retrieve overload calls this
    ''' before loading values, so the grid is always reset first.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef dsPeriod As System.Data.DataSet) As Boolean

        Try

            Dim strSQL As String
            Dim ds As DataSet
            Dim i As Integer

            strSQL = "SELECT Fin_Year_Code, FiscalYear FROM M_Year WITH (NOLOCK)" & _
                        " WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY StartDate"

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            ' UseColumnTextForButtonValue makes every row's button show the fixed Text instead of
            ' a cell value; an empty DataPropertyName keeps the column unbound.
            Dim dgvlookupCol01 As New DataGridViewButtonColumn
            With dgvlookupCol01
                .HeaderText = "Tax Rate Update"
                .Text = "Same As Previous Period"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With


            Dim dgvlookupCol02 As New DataGridViewButtonColumn
            With dgvlookupCol02
                .HeaderText = "Details"
                .Text = "Period"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgvDetail
                .ReadOnly = False
                .AllowUserToAddRows = False
                .AllowUserToResizeRows = False
                ' Clearing rows before columns empties the grid on repeated calls, for example
                ' when a second record is retrieved into the same grid.
                .Rows.Clear()
                .Columns.Clear()

                ' Columns are inserted at fixed indexes; gf_DatagridLookupColumn tests for index
                ' 2, so TaxRate must stay in that position.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "Fin_Year_Code"
                .Columns(0).Name = "Fin_Year_Code"
                .Columns(0).ReadOnly = True
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Financial Year    "
                .Columns(1).Name = "FiscalYear"
                ' Width is the header length times 20; the padded header "Financial Year    " has
                ' 18 characters, giving 360.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 20
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Default Tax Rate"
                .Columns(2).Name = "TaxRate"
                ' "Default Tax Rate" has 16 characters, so the width is 320. The column is hidden,
                ' yet save still reads its cell values.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 20
                .Columns(2).ReadOnly = False
                .Columns(2).Visible = False

                .Columns.Insert(3, dgvlookupCol01)
                .Columns(3).Name = "SameAsPreviousYear"
                ' "Tax Rate Update" has 15 characters, so at 10 per character the button column is
                ' 150 wide, though it is hidden.
                .Columns(3).Width = Len(.Columns(3).HeaderText) * 10
                .Columns(3).Visible = False

                .Columns.Insert(4, dgvlookupCol02)
                .Columns(4).Name = "Detail"
                ' "Details" has 7 characters, so at 30 per character the visible button column is
                ' 210 wide.
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 30

                .Columns.Insert(5, New DataGridViewCheckBoxColumn)
                .Columns(5).Name = "AllowZero"
                .Columns(5).Width = Len(.Columns(5).HeaderText) * 10
                .Columns(5).Visible = False

            End With

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' The loop runs one step past the last row, and the two guards skip
                            ' that extra step, so exactly one grid row is added per year; with 3
                            ' years, i runs 0 to 3 and rows are added for 0, 1 and 2.
                            For i = 0 To .Rows.Count
                                If i <> .Rows.Count Then dgvDetail.Rows.Add()

                                If i <> .Rows.Count Then
                                    dgvDetail.Rows(i).Cells("Fin_Year_Code").Value = .Rows(i)("Fin_Year_Code")
                                    dgvDetail.Rows(i).Cells("FiscalYear").Value = .Rows(i)("FiscalYear")
                                End If
                            Next
                            dgvDetail.Enabled = True
                        Else
                            ' With no years, a single blank row is shown and the grid is disabled;
                            ' its FiscalYear cell stays Nothing, so the year save skips it.
                            dgvDetail.Rows.Add()
                            dgvDetail.Enabled = False
                        End If

                    End With
                End If

            End With

            ' Loads every period of the group, not only one year's; the period save later filters
            ' this table by year code.
            strSQL = "SELECT Fin_Period_Code, Fin_Year_Code, FiscalPeriod, StartDate FROM M_Period WITH (NOLOCK)" & _
                       " WHERE GroupCode = '" & clsData.GroupId & "' ORDER BY StartDate"

            dsPeriod = clsConnection.gf_ExecuteDataset(strSQL)


            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' TaxRate is added as a String column and starts as DBNull for each
                        ' period; retrieve fills it, and the period save reads it back for each
                        ' insert.
                        .Columns.Add("TaxRate", GetType(String))
                    End With
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function


    ''' <summary>
    ''' Checks the code and description in a fixed order and stops at the first failure, so only one
    ''' error marker is ever shown. sFinCode is empty for a new record; for an existing one, it
    ''' excludes that record from the duplicate checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String) As Boolean

        ' Stays True unless a check returns False early; every failing branch returns directly.
        gf_Validate = True

        Dim iErr As Integer
        Dim iType As Integer

        Try
            Dim sCheckSpace As String
            Dim sCheckDot As String

            ' Removes markers left by an earlier validation so only the current failure is shown.
            ErrorProvider.Clear()
            iErr = 0


            'Check whether empty code textbox
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            'Check whether empty description textbox
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            'Check whether got space in Code
            sCheckSpace = txtCode.Text
            ' Any space anywhere in the code is rejected, not only leading or trailing ones; for
            ' example "GST 6" fails.
            If sCheckSpace.Contains(" ") = True Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            'Check whether got space in front of Description
            If txtDescription.Text.Trim <> "" Then
                ' The description is known to be non-blank here, so the first and last characters
                ' always exist; only a literal space character is rejected at either end.
                sCheckDot = txtDescription.Text.Substring(0, 1)
                If sCheckDot = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If
                sCheckDot = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)

                'Check whether got space at the back of Description
                If sCheckDot = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            'Check whether used code alr
            iType = 0
            ' iType 0 makes the helper compare against Code; iType 1 (next step) compares against
            ' Description.
            If gf_Validate(ErrorProvider, txtCode, sFinCode, iType) = False Then
                Return False
            End If

            'Check whether used description alr
            iType = 1
            If gf_Validate(ErrorProvider, txtDescription, sFinCode, iType) = False Then
                Return False
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex, False)
            Return gf_Validate

        End Try
        Return gf_Validate

    End Function

    ''' <summary>
    ''' Reports a duplicate when any main row of the group has the same code (iType 0) or
    ''' description (any other iType), and sets the matching error marker on the text box.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtObjext As DrateTix.FMerge_TextBox, _
                                ByRef sFinCode As String, _
                                ByRef iType As Integer) As Boolean

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            Dim strSQL As String
            Dim ds As DataSet
            Dim sCode As String = txtObjext.Text

            ' Doubling single quotes keeps the value inside the SQL string literal; for example
            ' O'Neil becomes O''Neil.
            sCode = sCode.Replace("'", "''")

            strSQL = "SELECT * FROM M_TaxRate_Main WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & clsData.intGroupId & "' "

            ' The group filter here uses clsData.intGroupId, while the other queries in this class
            ' use clsData.GroupId.
            If iType = 0 Then
                strSQL = strSQL & " AND Code = '" & sCode & "' "
            Else
                strSQL = strSQL & " AND Description = '" & sCode & "' "
            End If

            ' When editing, the record's own key is excluded, so saving it with an unchanged code
            ' or description does not match itself.
            If Not sFinCode = "" Then
                strSQL = strSQL & "AND Fin_TaxRateCode <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(strSQL)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Any returned row counts as a duplicate; the number of matches does not
                        ' matter.
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

        Return gf_Validate

    End Function

    ''' <summary>
    ''' Saves the record as one transaction: an insert, or an update that first deletes the details,
    ''' then the audit entry, the main procedure, and then the year and period details. Any step
    ''' that fails rolls everything back. The return value is True only when the commit is reached.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef dsPeriod As System.Data.DataSet, ByRef sFormName As String) As Boolean

        Try
            gf_SaveRecord = True

            Dim sSProcStr As String
            Dim pmstr01 As System.Data.SqlClient.SqlParameter
            Dim pmstr02 As System.Data.SqlClient.SqlParameter
            Dim pmstr03 As System.Data.SqlClient.SqlParameter
            Dim pmstr04 As System.Data.SqlClient.SqlParameter
            Dim sSaveType As String
            Dim pmClearCode As System.Data.SqlClient.SqlParameter
            Dim sCode As String
            Dim sAuditRemark As String
            Dim sOldCode As String

            sSaveType = ""
            sAuditRemark = ""
            sOldCode = ""

            pmstr01 = New SqlClient.SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            pmstr02 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            pmstr03 = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            pmstr04 = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar)

            ' Carries the main key into the detail save: on insert it receives the new key as an
            ' output parameter; on update it is preset to the existing key.
            pmClearCode = New SqlClient.SqlParameter("@Fin_TaxRateCodeReturn", SqlDbType.Int)

            clsConnection.gf_BeginTrans()

            ' An empty sFinCode means a new record; otherwise it is the key of the record being
            ' edited.
            If sFinCode = "" Then
                sSProcStr = "Finproc_M_TaxRate_MainInsert"

                pmClearCode.Direction = ParameterDirection.Output
                pmClearCode.Value = ""

                ' The insert procedure is given 0 as the key; the real key comes back through
                ' @Fin_TaxRateCodeReturn.
                pmstr01.Value = 0

                sSaveType = "Insert"

            Else

                ' Reads the stored code before it is overwritten; changing "A1" to "A2" produces
                ' the remark: Code has been change from "A1" to "A2".
                sCode = gf_RetrieveRecord(sFinCode)

                If sCode <> txtCode.Text Then
                    sAuditRemark = "Code has been change from " & Chr(34) & sCode & Chr(34) & " to " & Chr(34) & txtCode.Text & Chr(34)
                End If
                sSProcStr = "Finproc_M_TaxRate_MainUpdate"

                pmstr01.Value = sFinCode

                pmClearCode.Value = sFinCode


                ' Passing bAll False makes gf_DeleteRecord skip its own transaction and audit
                ' entry, so the delete joins this transaction and is undone if a later step fails.
                If gf_DeleteRecord(sFinCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                sSaveType = "Update"
            End If

            pmstr02.Value = clsData.GroupId
            pmstr03.Value = txtCode.Text
            pmstr04.Value = txtDescription.Text


            ' The audit entry is written before the main procedure runs; if it fails, nothing from
            ' this save is kept.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", pmstr03.Value, "", "", "", "", "", "", "", "", sAuditRemark, sSaveType, True) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If


            ' IIf supplies the output parameter only for an insert; an update passes Nothing in
            ' its place, so pmClearCode keeps its preset existing key.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSProcStr, pmstr01, pmstr02, pmstr03, pmstr04, IIf((sFinCode = ""), pmClearCode, Nothing))


            ' pmClearCode.Value now holds the new key for an insert or the existing key for an
            ' update, so the details always attach to the right main row.
            If gf_SaveDetailYearRecord(pmClearCode.Value, dgvDetail, dsPeriod) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If


            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' The handler runs before the rollback, so the error is reported even while the
            ' transaction is still open.
            gclsError.gf_ErrorHandler(ex)
            clsConnection.gf_RollbackTrans()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' For each grid row that has a financial year, inserts a year detail row, takes its new detail
    ''' key from the output parameter, and saves that year's periods under it. The same parameter
    ''' objects are reused for each row, with only their values changing. A period failure returns
    ''' False at once, and the caller then rolls back.
    ''' </summary>
    Private Function gf_SaveDetailYearRecord(ByRef sFinCode As String, _
                                    ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef dsPeriod As System.Data.DataSet) As Boolean

        Try

            gf_SaveDetailYearRecord = True

            Dim sSProcStr As String
            Dim pmstr01 As System.Data.SqlClient.SqlParameter
            Dim pmstr02 As System.Data.SqlClient.SqlParameter
            Dim pmstr03 As System.Data.SqlClient.SqlParameter
            Dim pmstr04 As System.Data.SqlClient.SqlParameter
            Dim pmClearCode As System.Data.SqlClient.SqlParameter

            Dim sDetailCode As String

            Dim i As Integer

            sSProcStr = "Finproc_M_TaxRate_DetailYear_Insert"

            pmstr01 = New SqlClient.SqlParameter("@Fin_TaxRateCode", SqlDbType.Int)
            pmstr02 = New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            pmstr03 = New SqlClient.SqlParameter("@TaxRateMain", SqlDbType.Decimal)
            pmstr04 = New SqlClient.SqlParameter("@AllowZero", SqlDbType.Bit)
            pmClearCode = New SqlClient.SqlParameter("@Fin_TaxRateDetailCodeReturn", SqlDbType.Int)

            pmstr01.Value = sFinCode

            pmClearCode.Direction = ParameterDirection.Output


            With dgvDetail

                For i = 0 To .Rows.Count - 1

                    ' Skips the blank placeholder row that the initializer adds when the group has
                    ' no years.
                    If Not (.Rows(i).Cells("FiscalYear").Value Is Nothing) Then

                        pmstr02.Value = .Rows(i).Cells("Fin_Year_Code").Value
                        pmstr03.Value = clsExtended.IsDBNumberNull(.Rows(i).Cells("TaxRate").Value)
                        ' An AllowZero cell that was never set holds Nothing, which CBool turns
                        ' into False.
                        pmstr04.Value = CBool(.Rows(i).Cells("AllowZero").Value)

                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSProcStr, pmstr01, pmstr02, pmstr03, pmstr04, pmClearCode)

                        ' The output key is read after each execution, so each year's periods
                        ' attach to that year's own detail row.
                        sDetailCode = pmClearCode.Value

                        If gf_SaveDetailPeriodRecord(sDetailCode, dsPeriod, pmstr02.Value) = False Then
                            Return False
                        End If

                    End If
                Next
            End With

        Catch ex As Exception
            gf_SaveDetailYearRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try



    End Function

    ''' <summary>
    ''' Inserts one period rate row under the given year detail key for each period of sYearCode in
    ''' dsPeriod, in StartDate order. If there is no period table or no matching period, it inserts
    ''' nothing and still returns True.
    ''' </summary>
    Private Function gf_SaveDetailPeriodRecord(ByRef sFinDetailCode As String, _
                                    ByRef dsPeriod As System.Data.DataSet, _
                                    ByRef sYearCode As String) As Boolean

        Try
            gf_SaveDetailPeriodRecord = True

            Dim sSProcStr As String
            Dim pmstr01 As System.Data.SqlClient.SqlParameter
            Dim pmstr02 As System.Data.SqlClient.SqlParameter
            Dim pmstr03 As System.Data.SqlClient.SqlParameter

            Dim drResult() As DataRow

            Dim i As Integer


            sSProcStr = "Finproc_M_TaxRate_DetailPeriod_Insert"

            pmstr01 = New SqlClient.SqlParameter("@Fin_TaxRateDetailCode", SqlDbType.Int)
            pmstr02 = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            pmstr03 = New SqlClient.SqlParameter("@TaxRateDetail", SqlDbType.Decimal)

            pmstr01.Value = sFinDetailCode

            With dsPeriod
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' The filter compares Fin_Year_Code with a quoted value; for year code
                            ' 5 the expression is Fin_Year_Code = '5', and the second argument
                            ' sorts the matches by StartDate.
                            drResult = .Select("Fin_Year_Code = '" & sYearCode & "'", _
                                                "StartDate")

                            If drResult.Length > 0 Then

                                For i = 0 To drResult.Length - 1

                                    pmstr02.Value = drResult(i)("Fin_Period_Code")

                                    ' TaxRate is the String column added by the initializer; it
                                    ' holds a value only where retrieve or other code has set one.
                                    pmstr03.Value = clsExtended.IsDBNumberNull(drResult(i)("TaxRate"))

                                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSProcStr, pmstr01, pmstr02, pmstr03)

                                Next
                            End If

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_SaveDetailPeriodRecord = False
            gclsError.gf_ErrorHandler(ex)
        End Try


    End Function


    ''' <summary>
    ''' Returns the stored Code for a key in the current group, or an empty string when there is no
    ''' match or the query fails. Save and delete use it to write audit entries.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Try

            Dim strSQL As String
            Dim ds As DataSet

            gf_RetrieveRecord = ""

            ds = New DataSet

            strSQL = "SELECT Code FROM M_TaxRate_Main WITH (NOLOCK) WHERE Groupcode = '" & clsData.GroupId & "' AND Fin_TaxRateCode = '" & Replace(sFinCode, "'", "''") & "'"

            ds = clsConnection.gf_ExecuteDataset(strSQL)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = .Rows(0)("Code")
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try

    End Function

    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean

        Try

            If sFinCode = "" Then
                Exit Function
            End If

            Dim sOldCode As String
            sOldCode = ""

            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            Dim sSProcStr As String
            Dim pmstr01 As System.Data.SqlClient.SqlParameter
            Dim pmstr02 As System.Data.SqlClient.SqlParameter
            Dim pmstr03 As System.Data.SqlClient.SqlParameter

            sSProcStr = "Finproc_M_TaxRate_Delete"

            pmstr01 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            ' The key is sent as NVarChar(20) here, while the insert and update procedures take it
            ' as Int.
            pmstr02 = New SqlClient.SqlParameter("@Fin_TaxRateCode", SqlDbType.NVarChar, 20)
            pmstr03 = New SqlClient.SqlParameter("@bAll", SqlDbType.Bit)

            pmstr01.Value = clsData.GroupId
            pmstr02.Value = sFinCode
            If bAll = True Then
                pmstr03.Value = True

                ' The code is read before deletion so the audit entry can still name it.
                sOldCode = gf_RetrieveRecord(sFinCode)

                ' When the audit insert fails, the transaction is rolled back and the function
                ' exits without setting its result, so it returns False.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sOldCode, "", "", "", "", "", "", "", "", "", "Delete", True) = False Then
                    If bAll = True Then
                        clsConnection.gf_RollbackTrans()
                        Exit Function
                    End If
                End If

            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSProcStr, pmstr01, pmstr02, pmstr03)

            ' A commit only happens for a transaction this method opened itself; a save caller
            ' commits or rolls back its own.
            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True

        Catch ex As Exception
            ' With bAll False, the rollback is left to the caller; gf_SaveRecord rolls back when
            ' this returns False.
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Checks six referencing tables in turn and stops at the first one that still uses the tax
    ''' rate; gf_ValidateDeleteDetail shows the message in that case. Returns True when no table
    ''' refers to it, and returns False without a message if a query throws.
    ''' </summary>
    Public Function gf_ValidateDelete(ByRef sTaxRateCode As String) As Boolean
        Try
            Dim StrSQL As String
            Dim dsDelete As DataSet

            gf_ValidateDelete = True
            StrSQL = ""
            dsDelete = New DataSet

            'Check whether used in InvTranSetup_ExtraTM
            StrSQL = "SELECT * FROM M_InvTranSetup_Extra WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCatCode = '" & Replace(sTaxRateCode, "'", "''") & "'"

            ' M_InvTranSetup_Extra and M_InvTELNODORSetup_Extra are matched on Fin_TaxRateCatCode;
            ' the other four tables are matched on Fin_TaxRateCode.
            dsDelete = clsConnection.gf_ExecuteDataset(StrSQL)

            If gf_ValidateDeleteDetail(dsDelete) = False Then
                Return False
            End If
            'end
            
            'Check whether used in AdvInterco_Elimination_MainTM
            StrSQL = "SELECT * FROM M_AdvInterco_Elimination_Main WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCode = '" & Replace(sTaxRateCode, "'", "''") & "'"

            ' The previous result is disposed before the variable is replaced by the next table's
            ' query.
            dsDelete.Dispose()
            dsDelete = clsConnection.gf_ExecuteDataset(StrSQL)

            If gf_ValidateDeleteDetail(dsDelete) = False Then
                Return False
            End If
            'end


            'Check whether used in M_AdvInterco_Detail_Elimination_PercentageTM
            StrSQL = "SELECT * FROM M_AdvInterco_Detail_Elimination_Percentage WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCode = '" & Replace(sTaxRateCode, "'", "''") & "'"

            dsDelete.Dispose()
            dsDelete = clsConnection.gf_ExecuteDataset(StrSQL)

            If gf_ValidateDeleteDetail(dsDelete) = False Then
                Return False
            End If
            'end


            'Check whether used in InvTELNODORSetup_ExtraTM
            StrSQL = "SELECT * FROM M_InvTELNODORSetup_Extra WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCatCode = '" & Replace(sTaxRateCode, "'", "''") & "'"

            dsDelete.Dispose()
            dsDelete = clsConnection.gf_ExecuteDataset(StrSQL)

            If gf_ValidateDeleteDetail(dsDelete) = False Then
                Return False
            End If
            'end
            
            'Check whether used in M_AdvInterco_EliminationAsso_Main
            StrSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Main WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCode = '" & Replace(sTaxRateCode, "'", "''") & "'"

            dsDelete.Dispose()
            dsDelete = clsConnection.gf_ExecuteDataset(StrSQL)

            If gf_ValidateDeleteDetail(dsDelete) = False Then
                Return False
            End If
            'end

            'Check whether used in M_AdvInterco_EliminationAsso_Shareholding
            StrSQL = "SELECT * FROM M_AdvInterco_EliminationAsso_Shareholding WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCode = '" & Replace(sTaxRateCode, "'", "''") & "'"

            dsDelete.Dispose()
            dsDelete = clsConnection.gf_ExecuteDataset(StrSQL)

            If gf_ValidateDeleteDetail(dsDelete) = False Then
                Return False
            End If
            'end

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Treats any row in the first table as a blocking reference, shows the DeleteTaxRateValidate
    ''' message and returns False. A dataset with no tables or no rows returns True.
    ''' </summary>
    Private Function gf_ValidateDeleteDetail(ByRef lDataSet As System.Data.DataSet) As Boolean

        Try
            gf_ValidateDeleteDetail = True

            With lDataSet
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gclsError.gf_ErrorHandler("DeleteTaxRateValidate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads a record into the screen: it first rebuilds the grid and period table, then fills the
    ''' code and description, then each year's rate and AllowZero flag matched on Fin_Year_Code, and
    ''' then each period's rate in dsPeriod matched on Fin_Period_Code. Years or periods with no
    ''' stored detail keep empty values.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef dsPeriod As System.Data.DataSet) As Boolean
        Try

            Dim strSQL As String
            Dim dsHQ As DataSet

            Dim iTemp, k As Integer

            dsHQ = New DataSet

            ' This must come first because the initializer clears the grid and replaces dsPeriod;
            ' loading values before it would lose them.
            gf_IntializeForm(dgvDetail, dsPeriod)

            strSQL = "SELECT * FROM M_TaxRate_Main  WITH (NOLOCK)" & _
                     " WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_TaxRateCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsHQ = clsConnection.gf_ExecuteDataset(strSQL)

            With dsHQ
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            txtCode.Text = .Rows(0)("Code")
                            txtDesc.Text = .Rows(0)("Description")
                        End If
                    End With
                End If
            End With

            strSQL = "SELECT * FROM M_TaxRate_DetailYear WITH (NOLOCK)" & _
                     " WHERE Fin_TaxRateCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsHQ.Dispose()
            dsHQ = clsConnection.gf_ExecuteDataset(strSQL)

            With dsHQ
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Every grid row is compared with every year detail row; if two detail
                            ' rows share a year code, the later one overwrites the earlier.
                            For iTemp = 0 To dgvDetail.Rows.Count - 1
                                For k = 0 To .Rows.Count - 1
                                    If clsExtended.IsDBNumberNull(.Rows(k)("Fin_Year_Code")) = dgvDetail.Rows(iTemp).Cells("Fin_Year_Code").Value Then
                                        dgvDetail.Rows(iTemp).Cells("TaxRate").Value = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(k)("TaxRateMain")))
                                        dgvDetail.Rows(iTemp).Cells("AllowZero").Value = .Rows(k)("AllowZero")
                                    End If
                                Next
                            Next
                        End If
                    End With
                End If
            End With

            ' The join limits the period rows to those whose year detail belongs to this tax rate,
            ' across all of its years.
            strSQL = "SELECT B.* FROM M_TaxRate_DetailYear A WITH (NOLOCK)" & _
                     " INNER JOIN M_TaxRate_DetailPeriod B WITH (NOLOCK)" & _
                     " ON      A.Fin_TaxRateDetailCode = B.Fin_TaxRateDetailCode" & _
                     " WHERE Fin_TaxRateCode = '" & Replace(sFinCode, "'", "''") & "'"

            dsHQ.Dispose()
            dsHQ = clsConnection.gf_ExecuteDataset(strSQL)


            With dsHQ
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If dsPeriod.Tables.Count > 0 Then
                                If dsPeriod.Tables(0).Rows.Count > 0 Then

                                    Dim dr() As DataRow

                                    For iTemp = 0 To .Rows.Count - 1

                                        ' Only the first matching period row is updated; a stored
                                        ' period that is not in the group's period table is
                                        ' skipped.
                                        dr = dsPeriod.Tables(0).Select("Fin_Period_Code = '" & .Rows(iTemp)("Fin_Period_Code") & "'")

                                        If dr.Length > 0 Then
                                            dr(0)("TaxRate") = clsExtend.gf_NumBoxFormatNumber(clsExtended.IsDBNumberNull(.Rows(iTemp)("TaxRateDetail")))
                                        End If
                                    Next

                                End If
                            End If
                        End If
                    End With
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' When the clicked column is index 2, the TaxRate column set up by the initializer, this opens
    ''' a number box for editing; clicks on any other column do nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Try
            Select Case iClickColumn
                Case 2
                    dgDetailEntry.AddNumberBox(False, 6, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Checks the user group's right to save (blnIsSave True) or to delete (False) on the
    ''' "TaxRateSetup" form; if the check throws, the error is reported quietly and the result is
    ''' False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try

            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("TaxRateSetup", CStr(clsData.UserGroupId))
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("TaxRateSetup", CStr(clsData.UserGroupId))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
