' Loads, validates, deletes and exports effective chart-of-accounts mappings, each tied to an
' entity and an effective period, for the current group. The six-argument gf_IntializeForm must
' run first: it copies the transaction year type into pgTransactionYearType, which the
' three-argument overload reads to shape the period lookup. That overload is called again whenever
' a record is loaded. A loaded record fills the seven-column mapping grid from the same export
' procedure that gf_LoadReport renders to Excel. Deletes run detail then main removal inside one
' transaction with an audit entry, and exports also end with an audit entry.
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports Microsoft.Office.Interop
Imports MelbeTor
Imports Microsoft.Reporting
Imports System.IO
Imports RalviRel
''' <summary>
''' Overrides the parameterless base members and adds overloads that take the form's controls by
''' reference and fill or read them directly.
''' </summary>
Public Class clsTrxEffectiveCOA
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Replaced with a new report helper at the start of every gf_LoadReport call.
    ''' </summary>
    Private gclsReport As clsReportView
    ''' <summary>
    ''' Compared against "Year" and "Quarter"; any other value makes the period lookup list
    ''' individual fiscal periods.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Code and fiscal year of the group's lowest Fin_Year_Code; both are reset to empty on each
    ''' full initialisation and stay empty when the group has no year rows.
    ''' </summary>
    Public sFirstYearCode, sFirstYear As String
    Private pclsConvertingRuleSetup As New clsConvertingRuleSetup

#Region "Shared Function"
    ''' <summary>
    ''' The parameterless Boolean overrides have empty bodies and so return False; the working
    ''' versions are the overloads further down.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean


    End Function
#End Region

#Region "User Defined Function"
    ''' <summary>
    ''' Full form setup: fills the summary grid with every effective-COA record of the group, finds
    ''' the first year and configures the entity lookup. It then hands the period lookup, the period
    ''' label and the year text box to the three-argument overload.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                                    ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                                    ByRef cboEntity As FMerge_LookUp, _
                                                    ByRef txtYearLock As DrateTix.FMerge_TextBox, _
                                                    ByRef cboPeriod As FMerge_LookUp, _
                                                    ByRef lblPeriod As Label) As Boolean
        Try
            Dim lDataSet As New DataSet
            Dim strSQL As String
            Dim lDatatable As DataTable
            sFirstYearCode = ""
            sFirstYear = ""
            ' Must be set before the call at the end of this method, because the period overload
            ' branches on it.
            pgTransactionYearType = FMergeBusiness.clsData.TransactionYearType
            ' Rebuilding the mapping grid here removes any rows left from an earlier record.
            gf_Initializeform(dgvMapping)

            ' Records are ordered by entity name, then by period start date. The M_Year join
            ' matches on both year code and GroupCode, and all joins are inner, so a record whose
            ' entity, period or year row is missing does not appear.
            strSQL = "SELECT Fin_EffectiveCOA_Code, A.EntityCode, B.Description AS Entity, D.Fin_Year_Code, D.FiscalYear," & _
                 "        A.Fin_Period_Code, C.FiscalPeriod" & _
                 " FROM Trx_EffectiveCOA_Main A WITH (NOLOCK)" & _
                 " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON A.EntityCode = B.Fin_Entity_Main_Code" & _
                 "      INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code" & _
                 "      INNER JOIN M_Year D WITH (NOLOCK) ON D.Fin_Year_Code = C.Fin_Year_Code AND D.GroupCode = A." & _
                 "GroupCode" & _
                 " WHERE A.GroupCode = '" & GroupId & "'" & _
                 " ORDER BY B.Description, C.StartDate"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            '----Initialize DataGrid-----'
            If Not dgvSummary Is Nothing Then
                With dgvSummary.dgvData
                    ' The code columns stay in the bound table and are only hidden, so their
                    ' values remain on each row.
                    .DataSource = lDataSet.Tables(0)
                    .Refresh()
                    .Columns.Item("Fin_EffectiveCOA_Code").Visible = False
                    .Columns.Item("EntityCode").Visible = False
                    .Columns.Item("Fin_Year_Code").Visible = False
                    .Columns.Item("Fin_Period_Code").Visible = False
                    .Columns.Item("Entity").HeaderText = "Entity"
                    .Columns.Item("FiscalYear").HeaderText = "Effective Year"
                    .Columns.Item("FiscalPeriod").HeaderText = "Effective Period"
                End With
                ' Turns on the summary control's filter option once the data is bound.
                dgvSummary.chkFilterBy.Checked = True
            End If

            ' The subquery picks the group's smallest Fin_Year_Code, and the outer filter on
            ' GroupCode keeps the returned row in the same group.
            strSQL = "SELECT * FROM M_Year WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                    "      Fin_Year_Code = (SELECT MIN(Fin_Year_Code) FROM M_Year WITH (NOLOCK) " & _
                    "                       WHERE GroupCode = '" & GroupId & "')"
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With lDataSet
                If .Tables.Count > 0 Then
                    lDatatable = .Tables(0)
                    If lDatatable.Rows.Count > 0 Then
                        ' Only the first row is read; a null in either column would fail the
                        ' conversion to String and end in the catch block.
                        sFirstYearCode = lDatatable.Rows(0).Item("Fin_Year_Code")
                        sFirstYear = lDatatable.Rows(0).Item("FiscalYear")
                    End If
                    lDatatable = Nothing
                End If
            End With

            '---Initiliaze Entity combobox---'
            With cboEntity
                ' The lookup receives its query, filter and ordering as separate pieces. Because
                ' SubGroup_Code is also in the GROUP BY, an entity whose history rows carry two
                ' sub-groups yields two rows.
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = "SELECT Trx_Entity_History.Fin_Entity_Main_Code,M_Entity_Main.Description" & _
                             " FROM Trx_Entity_History WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK)" & _
                             " ON      Trx_Entity_History.Fin_Entity_Main_Code = M_Entity_Main.Fin_Entity_Main_Code"
                .WhereClause = "WHERE Group_Code = '" & GroupId & "'" & _
                    " Group BY Trx_Entity_History.FIn_Entity_Main_Code, M_Entity_Main.Description, SubGroup_Code"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            ' Period setup is shared with gf_RetrieveRecord, which calls the same overload before
            ' selecting a stored period.
            gf_IntializeForm(txtYearLock, cboPeriod, lblPeriod)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Resolves the code of the current year and period for the group, then loads the period lookup
    ''' in the shape given by pgTransactionYearType. It also shows that mode on the label and the
    ''' current year in the text box.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtYearLock As DrateTix.FMerge_TextBox, _
                                                    ByRef cboPeriod As FMerge_LookUp, _
                                                    ByRef lblPeriod As Label) As Boolean
        Try
            Dim strSQL As String = ""
            Dim lDataSet As New DataSet
            ' Stays "0" when no period matches the current year and period text, and is then
            ' handed to ReturnID as is.
            Dim sPeriodCode As String = "0"
            ' Single quotes in the year and period text are doubled so the value stays inside its
            ' SQL literal.
            strSQL = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK)" & _
                    " INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code" & _
                    " WHERE A.GroupCode = '" & GroupId & "' AND FiscalYear = '" & Replace(CurrentYear, "'", "''") & "' AND " & _
                    "      FiscalPeriod = '" & Replace(CurrentPeriod, "'", "''") & "'"
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With lDataSet
                Dim lDataTable As DataTable = .Tables(0)
                ' Only the first matching row is used.
                If lDataTable.Rows.Count > 0 Then sPeriodCode = lDataTable.Rows(0).Item("Fin_Period_Code")
                lDataTable = Nothing
            End With

            ' Year mode: one row per fiscal year, carrying the highest period code and the latest
            ' start date of that year. For example, a year with period codes 101 to 112 shows as
            ' one row with code 112, and rows are ordered by that latest start date. Years with no
            ' period rows drop out, because the WHERE test on B.GroupCode needs a period row.
            If pgTransactionYearType = "Year" Then
                strSQL = "SELECT T.Fin_Period_Code, M_Year.Fin_Year_Code, FiscalYear" & _
                      " FROM M_Year WITH (NOLOCK) INNER JOIN " & _
                      "     (SELECT A.Fin_Year_Code, MAX(B.Fin_Period_Code) AS Fin_Period_Code, " & _
                      "MAX(B.StartDate) AS StartDate " & _
                      "      FROM M_Year A WITH (NOLOCK) LEFT OUTER JOIN M_Period B WITH (NOLOCK)" & _
                      " ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                      "      WHERE  B.GroupCode = '" & GroupId & "' " & _
                      "      GROUP BY A.Fin_Year_Code) T" & _
                      " ON M_Year.Fin_Year_Code = T.Fin_Year_Code" & _
                      " WHERE GroupCode = '" & GroupId & "'" & _
                      " ORDER BY T.StartDate"


            ElseIf pgTransactionYearType = "Quarter" Then
                ' Quarter mode: one row per year and quarter, with the highest period code in it.
                ' For example, a quarter holding codes 4, 5 and 6 carries 6. Only Fin_Quater_Code
                ' is shown, so the same quarter code from two years appears twice, told apart only
                ' by period code.
                strSQL = "SELECT T.Fin_Period_Code, T.Fin_Quater_Code" & _
                    " FROM M_Year WITH (NOLOCK) INNER JOIN " & _
                    "     (SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS Fin_Period_Code," & _
                    "             MAX(B.StartDate) AS StartDate " & _
                    "      FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK)" & _
                    " ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                    "      WHERE B.GroupCode = '" & GroupId & "' " & _
                    "      GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code) T" & _
                    " ON M_Year.Fin_Year_Code = T.Fin_Year_Code" & _
                    " WHERE GroupCode = '" & GroupId & "'" & _
                    " ORDER BY T.StartDate"
            Else
                ' Period mode lists every period of the group in start-date order.
                strSQL = "SELECT Fin_Period_Code, FiscalPeriod FROM M_Period A WITH (NOLOCK)" & _
                           " INNER JOIN M_Year B WITH (NOLOCK) ON B.Fin_Year_Code = A.Fin_Year_Code" & _
                           " WHERE A.GroupCode = '" & GroupId & "' ORDER BY A.StartDate"
            End If
            With cboPeriod
                ' The whole statement, including its filter and ordering, goes into SetQuerry, so
                ' the separate where and order pieces are emptied.
                .QuerryType = 0
                .ConnectionString = FMergeBusiness.clsConnection.strConnection
                .SetQuerry = strSQL
                .WhereClause = ""
                .OrderBy = ""
                ' Each return column is the descriptive column that the matching query above
                ' selects: FiscalYear, Fin_Quater_Code or FiscalPeriod.
                If pgTransactionYearType = "Year" Then
                    .ReturnValue = "FiscalYear"
                ElseIf pgTransactionYearType = "Quarter" Then
                    .ReturnValue = "Fin_Quater_Code"
                Else
                    .ReturnValue = "FiscalPeriod"
                End If
                ' In Year and Quarter mode the rows carry only each group's highest period code. A
                ' current period code of 105 in a year whose highest code is 112 therefore has no
                ' equal Fin_Period_Code among the rows.
                .ReturnID(sPeriodCode, "Fin_Period_Code")
            End With
            ' The label shows the raw mode text, for example "Quarter".
            lblPeriod.Text = pgTransactionYearType
            txtYearLock.Text = FMergeBusiness.clsData.CurrentYear
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the mapping grid as seven read-only text columns. gf_RetrieveRecord fills cells by
    ''' these Name values, so renaming a column means changing both places. Each column's Tag names
    ''' the source key field, and a code column and its description column share the same tag.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvMapping As FMerge_DataGridViewEntry) As Boolean
        Try
            With dgvMapping
                ' Existing rows and columns are removed, so repeated calls always leave an empty
                ' grid with the same layout.
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns.Item(0).HeaderText = "Imported Code"
                .Columns.Item(0).Name = "ImportCode"
                .Columns.Item(0).Tag = "AccSource"
                .Columns.Item(0).ReadOnly = True

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns.Item(1).HeaderText = "Imported Account Description"
                .Columns.Item(1).Name = "ImportDesc"
                .Columns.Item(1).Tag = "AccSource"
                .Columns.Item(1).ReadOnly = True


                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns.Item(2).HeaderText = "COA Code"
                .Columns.Item(2).Name = "COA_Code"
                .Columns.Item(2).Tag = "Fin_COA_Code"
                .Columns.Item(2).ReadOnly = True

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns.Item(3).HeaderText = "Level Four Account Description"
                .Columns.Item(3).Name = "COADesc"
                .Columns.Item(3).Tag = "Fin_COA_Code"
                .Columns.Item(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns.Item(4).HeaderText = "Business Segment"
                .Columns.Item(4).Name = "BizSeg"
                .Columns.Item(4).Tag = "Fin_IndustriesCode"
                .Columns.Item(4).ReadOnly = True

                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns.Item(5).HeaderText = "Customer Location"
                .Columns.Item(5).Name = "CL"
                ' Both location columns carry the Fin_CountryCode tag, while the cell tags filled
                ' later come from separate location and assets code fields.
                .Columns.Item(5).Tag = "Fin_CountryCode"
                .Columns.Item(5).ReadOnly = True

                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns.Item(6).HeaderText = "Assets Location"
                .Columns.Item(6).Name = "AL"
                .Columns.Item(6).Tag = "Fin_CountryCode"
                .Columns.Item(6).ReadOnly = True

                ' The widths add up to 100 + 210 + 100 + 210 + 3 × 120 = 1000 pixels.
                .Columns.Item(0).Width = 100
                .Columns.Item(1).Width = 210
                .Columns.Item(2).Width = 100
                .Columns.Item(3).Width = 210
                .Columns.Item(4).Width = 120
                .Columns.Item(5).Width = 120
                .Columns.Item(6).Width = 120

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)

        End Try
    End Function

    ''' <summary>
    ''' Checks the entity first, then the period, and marks only the first empty one. Text is
    ''' trimmed, so a value of spaces only counts as empty.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            ' Errors from an earlier validation are cleared before this one runs.
            ErrorProvider.Clear()
            gf_Validate = True
            If cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboEntity, FMergeBusiness.clsError.resourcesError.GetString("TrxJournalEntity"))
                gf_Validate = False
                Exit Function
            ElseIf cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, FMergeBusiness.clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True for a new record, one with an empty code, without any lookup. Otherwise it
    ''' reads the stored record's period within the group and passes it to
    ''' gf_ValidateYearLockRecord. Any message from that check is shown on the period lookup.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, _
                                 ByRef bIsDelete As Boolean, _
                                 ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_ValidateRecord = True
            Dim strSQL As String
            ' An empty code means nothing is stored yet, so no year-lock check applies.
            If sFinCode = "" Then
                Exit Function
            End If
            ' Stays "0" when the record is not found in this group, and "0" is then passed to the
            ' year-lock check.
            Dim ssPeriodCode As String = "0"
            Dim lDataSet As New DataSet
            strSQL = "SELECT Fin_Period_Code FROM Trx_EffectiveCOA_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND " & _
                     "Fin_EffectiveCOA_Code = '" & Replace(sFinCode, "'", "''") & "'"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lDataTable As DataTable = .Tables(0)
                    If lDataTable.Rows.Count > 0 Then ssPeriodCode = lDataTable.Rows(0).Item("Fin_Period_Code")
                    lDataTable = Nothing
                End If
            End With

            Dim strMessage As String = ""
            ' The period checked is the one stored on the record, not the one currently chosen in
            ' cboPeriod.
            If Not gf_ValidateYearLockRecord(ssPeriodCode, bIsDelete, False, strMessage) Then
                ErrorProvider.SetError(cboPeriod, strMessage)
                gf_ValidateRecord = False
                Exit Function
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_ValidateRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Reads a record's entity code and name, period code and period text into the ByRef arguments.
    ''' When no row matches, the arguments keep the values the caller passed in, so gf_DeleteRecord
    ''' presets them to empty strings.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef sEntityCode As String, _
                                      ByRef sEntity As String, _
                                      ByRef sFin_Period_Code As String, _
                                      ByRef sFiscalPeriod As String) As Boolean
        Try
            Dim lDataSet As New DataSet
            Dim strSQL As String


            ' The inner joins return nothing when the record's entity or period row is missing;
            ' the lookup is by record code alone, without a group filter.
            strSQL = "SELECT A.EntityCode, B.Description AS Entity, C.Fin_Period_Code, FiscalPeriod" & _
                " FROM Trx_EffectiveCOA_Main A WITH (NOLOCK) INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                "      A.EntityCode = B.Fin_Entity_Main_Code " & _
                "      INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code" & _
                " WHERE Fin_EffectiveCOA_Code = '" & Replace(sFinCode, "'", "''") & "'"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With lDataSet
                If .Tables.Count > 0 Then
                    Dim lDataTable As DataTable = .Tables(0)
                    If lDataTable.Rows.Count > 0 Then
                        sEntityCode = lDataTable.Rows(0).Item("EntityCode")
                        sEntity = lDataTable.Rows(0).Item("Entity")
                        sFin_Period_Code = lDataTable.Rows(0).Item("Fin_Period_Code")
                        sFiscalPeriod = lDataTable.Rows(0).Item("FiscalPeriod")
                    End If
                    lDataTable = Nothing
                End If
            End With

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' With bAll False, only the detail rows are deleted, with no transaction and no audit entry.
    ''' With bAll True, the detail delete, audit insert and main delete share one transaction. That
    ''' transaction is rolled back when the audit insert fails or any step throws.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef sFormName As String) As Boolean
        Try
            Dim FinParameter As SqlParameter
            Dim stproc_name As String
            Dim sEntity, sEntityCode, sFin_Period_Code, sFiscalPeriod, sYear, sPeriod As String
            Dim strSQL As String


            sEntityCode = ""
            sEntity = ""
            sFin_Period_Code = ""
            sFiscalPeriod = ""


            ' An empty code returns False without touching the database.
            If sFinCode = "" Then
                Exit Function

            End If
            If bAll = True Then
                '---Start transaction---'
                FMergeBusiness.clsConnection.gf_BeginTrans()
            End If
            ' The code string is converted to Int when the command runs, so a non-numeric code
            ' ends in the catch block.
            FinParameter = New SqlParameter("@Fin_EffectiveCOA_Code", SqlDbType.Int)
            FinParameter.Value = sFinCode

            ' Detail rows are removed before the main row, and the same parameter object is used
            ' for both procedures.
            stproc_name = "Finproc_Trx_EffectiveCOA_DetailDelete"
            FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, stproc_name, New SqlParameter() {FinParameter})

            If bAll = True Then
                'Retrieve the record'
                gf_RetrieveRecord(sFinCode, sEntityCode, sEntity, sFin_Period_Code, sFiscalPeriod)

                sYear = ""
                sPeriod = ""
                ' Turns the period code into year and period text for the audit entry; both start
                ' empty in case nothing is found.
                FMergeBusiness.clsExtended.gs_RetrieveFinancialYearNPeriod(sFin_Period_Code, sYear, sPeriod)

                '---Audit Trial---'
                If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", "", _
                                                  sEntity, "", "", sYear, sPeriod, "", "Delete", True, "") Then
                    'Rollback the Query to previous state'
                    FMergeBusiness.clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                stproc_name = "Finproc_Trx_EffectiveCOA_MainDelete"
                FMergeBusiness.clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, stproc_name, New SqlParameter() {FinParameter})
            End If

            ' Commit and rollback run only when bAll is True, because only then was a transaction
            ' begun here.
            If bAll = True Then
                '---Commit Transaction---'
                FMergeBusiness.clsConnection.gf_CommitTrans()
            End If

            gf_DeleteRecord = True
        Catch ex As Exception
            If bAll = True Then FMergeBusiness.clsConnection.gf_RollbackTrans()

            gclsError.gf_ErrorHandler(ex)

            gf_DeleteRecord = False

        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_Trx_EffectiveCOA_Export for the group, entity and period, passing
    ''' blnIsCOAWithSegment through. Errors are passed on to the caller.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef lDataSet As DataSet, _
                                       ByRef sEntityCode As String, _
                                       ByRef sFin_Period_Code As String, _
                                       ByRef blnIsCOAWithSegment As Boolean) As Boolean
        Try
            Dim GroupCodeParameter As SqlParameter
            Dim EntityCodeparameter As SqlParameter
            Dim Fin_Period_CodeParameter As SqlParameter
            Dim IsCOAWithSegment As SqlParameter
            Dim strSQL As String

            ' All four parameters are typed, so the entity and period strings are converted to Int
            ' when the procedure runs.
            GroupCodeParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
            EntityCodeparameter = New SqlParameter("@EntityCode", SqlDbType.Int)
            Fin_Period_CodeParameter = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            IsCOAWithSegment = New SqlParameter("@IsCOAWithSegment", SqlDbType.Bit)

            GroupCodeParameter.Value = GroupId
            EntityCodeparameter.Value = sEntityCode
            Fin_Period_CodeParameter.Value = sFin_Period_Code
            IsCOAWithSegment.Value = blnIsCOAWithSegment

            ' The procedure's result replaces the caller's DataSet through the ByRef argument;
            ' that is how both callers receive the rows.
            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_EffectiveCOA_Export", _
                                                           New SqlParameter() {GroupCodeParameter, _
                                           EntityCodeparameter, Fin_Period_CodeParameter, IsCOAWithSegment})
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads one record into the form. The header row sets the entity and period lookups and the
    ''' year text, and the mapping grid is rebuilt. The export procedure, always run with segments
    ''' included, then supplies one grid row per mapping line.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef txtYearLock As DrateTix.FMerge_TextBox, _
                                      ByRef dgvMapping As FMerge_DataGridViewEntry) As Boolean
        Try
            Dim lDataSet As New DataSet
            Dim strSQL As String
            Dim lDatatable As DataTable
            Dim lDataRow As DataRow

            strSQL = "SELECT A.*, FiscalYear FROM Trx_EffectiveCOA_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                        "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                        "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code" & _
                        " WHERE Fin_EffectiveCOA_Code = '" & Replace(sFinCode, "'", "''") & "'"

            lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With lDataSet
                If .Tables.Count > 0 Then
                    ' The period lookup is reloaded before ReturnID, so the stored period is
                    ' selected from a fresh list.
                    gf_IntializeForm(txtYearLock, cboPeriod, lblPeriod)
                    lDatatable = .Tables(0)
                    If lDatatable.Rows.Count > 0 Then
                        lDataRow = lDatatable.Rows(0)
                        ' Stored codes are trimmed and handed to ReturnID with the key column name
                        ' of each lookup.
                        cboEntity.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(lDataRow("EntityCode"))), "Fin_Entity_Main_Code")
                        cboPeriod.ReturnID(Trim(FMergeBusiness.clsExtended.IsDBStrNull(lDataRow("Fin_Period_Code"))), "Fin_Period_Code")
                        txtYearLock.Text = lDataRow("FiscalYear")
                        lDataRow = Nothing
                    End If

                    lDatatable = Nothing
                End If
            End With
            ' The grid is rebuilt after the header is loaded, which drops the previous record's
            ' rows.
            gf_Initializeform(dgvMapping)

            ' The variable is then passed by reference and replaced by the export procedure's
            ' result.
            lDataSet.Dispose()

            ' Entity and period are read back from the lookups by column name, so they depend on
            ' the ReturnID calls above having matched the stored codes.
            gf_RetrieveRecord(lDataSet, cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"), True)


            With lDataSet
                If .Tables.Count > 0 Then
                    lDatatable = .Tables(0)
                    If lDatatable.Rows.Count > 0 Then
                        ' Adds all rows in one call and fills them by index; the grid was just
                        ' cleared, so the new rows sit at indexes 0 to count - 1.
                        dgvMapping.Rows.Add(lDatatable.Rows.Count)
                        Dim iCurrentRow As DataGridViewRow
                        Dim X As Integer
                        Dim lDataLineRow As DataRow

                        For X = 0 To lDatatable.Rows.Count - 1
                            iCurrentRow = dgvMapping.Rows(X)
                            lDataLineRow = lDatatable.Rows(X)
                            ' Each cell's Value holds the displayed text and its Tag holds the
                            ' matching key. Code and description cells carry the same key, for
                            ' example Fin_COA_Code on both COA cells.
                            iCurrentRow.Cells("ImportCode").Value = lDataLineRow("AccSource")
                            iCurrentRow.Cells("ImportCode").Tag = lDataLineRow("AccSource")
                            iCurrentRow.Cells("ImportDesc").Value = lDataLineRow("AccSouceDesc")
                            iCurrentRow.Cells("ImportDesc").Tag = lDataLineRow("AccSource")
                            iCurrentRow.Cells("COA_Code").Value = lDataLineRow("COA_Code")
                            iCurrentRow.Cells("COA_Code").Tag = lDataLineRow("Fin_COA_Code")
                            iCurrentRow.Cells("COADesc").Value = lDataLineRow("Description")
                            iCurrentRow.Cells("COADesc").Tag = lDataLineRow("Fin_COA_Code")
                            iCurrentRow.Cells("BizSeg").Value = lDataLineRow("BusinessSegment")
                            iCurrentRow.Cells("BizSeg").Tag = lDataLineRow("Fin_IndustriesCode")
                            iCurrentRow.Cells("CL").Value = lDataLineRow("CountryLocation")
                            iCurrentRow.Cells("CL").Tag = lDataLineRow("Fin_CountryLocationCode")
                            iCurrentRow.Cells("AL").Value = lDataLineRow("CountryAssets")
                            iCurrentRow.Cells("AL").Tag = lDataLineRow("Fin_CountryAssetsCode")
                            lDataLineRow = Nothing
                        Next
                        ' Leaves no row selected after loading.
                        dgvMapping.ClearSelection()

                    End If
                    lDatatable = Nothing
                End If
            End With

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Checks save rights when blnIsSave is True and delete rights otherwise, both for the
    ''' "COAMapping" form and the user's group. Any error is reported with the second argument False
    ''' and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            Dim strMessage As String

            gf_ValidateUserSecurities = True

            '---Check whether user has access rights to insert / update---'
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("COAMapping", UserGroupId)

            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("COAMapping", UserGroupId)

            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks process rights for the "COAMapping" form and the user's group, returning False if the
    ''' check throws.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean

        Try
            Dim strMessage As String

            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("COAMapping", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Exports the selected entity and period to strLocation\sFileName.xls through the report
    ''' helper. With segments included, a second segment workbook is rendered, copied into a new
    ''' sheet of the first and then deleted. An audit entry is written last. IOException "file in
    ''' use" errors get a shorter message, and other exceptions give False with no message.
    ''' </summary>
    Public Function gf_LoadReport(ByRef cboEntity As FMerge_LookUp _
                                , ByRef cboPeriod As FMerge_LookUp _
                                , ByRef strLocation As String _
                                , ByRef blnIncludeSegment As Boolean _
                                , ByRef sFileName As String _
                                , ByRef txtYearLock As DrateTix.FMerge_TextBox _
                                , ByRef sFormName As String) As Boolean

        Try
            Dim lDataSet As New DataSet
            Dim lDataSet1 As New DataSet
            Dim sFiscalPeriod As String = ""
            Dim rptViewer As New Microsoft.Reporting.WinForms.ReportViewer
            gclsReport = New clsReportView
            Dim szDataSetName, szReportName, szReportTitle, sREportFileName, strSQL As String
            Dim lDatatable As DataTable

            Dim szCrystalReportFlename As String
            Dim lDatasetTemp As DataSet
            Dim sPeriodCode, sPeriod As String
            Dim pstrIncludeAllPreviousRecord As String

            ' Both renders use the same report and dataset names; only the report file changes.
            ' The sheet names opened later, COANewWithSegment and COA_Segment, are the same words
            ' as the report file names.
            szDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            szReportName = "COA"
            szReportTitle = cboEntity.Text
            pstrIncludeAllPreviousRecord = ""
            If blnIncludeSegment = True Then
                sREportFileName = "COANewWithSegment.rdlc"
            Else
                sREportFileName = "COA.rdlc"
            End If

            ' The period text is used only in the audit entry at the end and stays empty if the
            ' code is not found.
            strSQL = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            lDataSet1 = FMergeBusiness.clsConnection.gf_ExecuteDataset(strSQL)
            With lDataSet1
                If .Tables.Count > 0 Then
                    lDatatable = .Tables(0)
                    If lDatatable.Rows.Count > 0 Then sFiscalPeriod = lDatatable.Rows(0).Item("FiscalPeriod")
                    lDatatable = Nothing
                End If

            End With


            gf_RetrieveRecord(lDataSet, cboEntity.Text("Fin_Entity_Main_Code"), cboPeriod.Text("Fin_Period_Code"), blnIncludeSegment)

            ' Writes strLocation\sFileName.xls, which the segment merge below opens by that exact
            ' path.
            gclsReport.gf_ExecuteExcel(True, rptViewer, lDataSet, szReportName, szDataSetName, sREportFileName, szReportTitle, pstrIncludeAllPreviousRecord, strLocation, sFileName)

            If blnIncludeSegment = True Then
                Dim myCommand As Object
                Dim myCompanyParameter As SqlParameter
                Dim myCompanySegParameter As SqlParameter
                Dim bIncludeAccountSetting As SqlParameter
                Dim myCompanySegParameter2 As SqlParameter

                ' The procedure name is held in an Object and turned back into a String with CStr
                ' when called.
                myCommand = "Finproc_Trx_BatchImportMapping_SegmentExport"

                myCompanyParameter = New SqlParameter("@GroupCode", SqlDbType.Int)
                myCompanySegParameter = New SqlParameter("@EntityCode", SqlDbType.Int)
                myCompanySegParameter2 = New SqlParameter("@IsRetriveEntitySegmentSetting", SqlDbType.Bit)
                bIncludeAccountSetting = New SqlParameter("@IsCOAWithSegment", SqlDbType.Bit)

                sREportFileName = "COA_Segment.rdlc"
                myCompanyParameter.Value = GroupId
                myCompanySegParameter.Value = cboEntity.Text("Fin_Entity_Main_Code")
                ' The segment export asks for the entity segment setting with IsCOAWithSegment
                ' False.
                myCompanySegParameter2.Value = True
                bIncludeAccountSetting.Value = False
                lDataSet = Nothing

                lDataSet = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                                                                                         CStr(myCommand), _
                                                                                         New SqlParameter() {myCompanyParameter, _
                                                                                        myCompanySegParameter, myCompanySegParameter2, _
                                                                                        bIncludeAccountSetting})


                rptViewer = New Microsoft.Reporting.WinForms.ReportViewer
                ' A new viewer renders the segment file with the "_Segment" suffix; that file is
                ' opened below and deleted after the merge.
                gclsReport.gf_ExecuteExcel(True, rptViewer, lDataSet, szReportName, szDataSetName, sREportFileName, szReportTitle, pstrIncludeAllPreviousRecord, strLocation, sFileName & "_Segment")

                '---Combine the segment code into COANewWithSegment---'
                Dim objMWBook As Excel.Workbook
                Dim objSecMWBook As Excel.Workbook
                ' Each workbook gets its own Excel instance. The copy and paste between them
                ' therefore goes through the clipboard, since Range.Copy is called without a
                ' destination.
                Dim objExcelApp As New Excel.Application
                Dim objExcelAppSegment As New Excel.Application
                Dim objMWSheet As New Excel.Worksheet
                Dim objSecMWSheet As New Excel.Worksheet

                Try
                    ' The main sheet is renamed to COA before a sheet is added, so the lookup by
                    ' "COA" further down finds it.
                    objMWBook = objExcelApp.Workbooks.Open(strLocation & "\" & sFileName & ".xls")
                    objMWSheet = objMWBook.Sheets("COANewWithSegment")
                    objMWSheet.Name = "COA"

                    objSecMWBook = objExcelAppSegment.Workbooks.Open(strLocation & "\" & sFileName & "_Segment.xls")
                    objSecMWSheet = objSecMWBook.Sheets("COA_Segment")


                    ' Only the fixed block A1:F10000 is copied; data beyond row 10000 or column F
                    ' does not reach the merged sheet.
                    objSecMWSheet.Range("A1", "F10000").Copy()

                    ' The new sheet is appended after the last one and then fetched by the new
                    ' worksheet count, so it is the sheet just added.
                    objMWBook.Sheets.Add(After:=objMWBook.Worksheets(objMWBook.Worksheets.Count))
                    objMWSheet = objMWBook.Worksheets(objMWBook.Worksheets.Count)

                    objMWSheet.Paste()

                    objMWSheet.Range("A1:F10000").WrapText = False
                    objExcelApp.ActiveWindow.DisplayGridlines = False

                    Dim i As Integer
                    ' Autofits columns A to F, the same six columns as the copied block.
                    For i = 1 To 6
                        objMWSheet.Columns(i).autofit()
                    Next

                    ' The pasted sheet is named COA_Segment, and the COA sheet is selected so the
                    ' saved workbook opens on it.
                    objMWSheet.Name = "COA_Segment"
                    objMWSheet = objMWBook.Sheets("COA")

                    objMWSheet.Select()
                    ' Alerts are turned off in both instances so saving over the existing file
                    ' raises no prompt.
                    objExcelApp.DisplayAlerts = False
                    objExcelAppSegment.DisplayAlerts = False
                    Dim sFileName1 As String
                    sFileName1 = objMWBook.Path
                    ' A workbook path containing "http" is saved in place; otherwise it is saved
                    ' again under the same local path.
                    If Not sFileName1.Contains("http") Then
                        objMWBook.SaveAs(Filename:=strLocation & "\" & sFileName & ".xls", FileFormat:=True, AccessMode:=Excel.XlSaveAsAccessMode.xlNoChange)
                    Else

                        objMWBook.Save()

                    End If
                    ' Both instances are closed on success, and again in the catch block before
                    ' the exception is rethrown to the outer handler.
                    FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcelApp, objMWBook)
                    FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcelAppSegment, objSecMWBook)


                    ' The temporary segment file is deleted only after its workbook has been
                    ' closed.
                    If System.IO.File.Exists(strLocation & "\" & sFileName & "_Segment.xls") Then
                        System.IO.File.Delete(strLocation & "\" & sFileName & "_Segment.xls")
                    End If
                Catch ex As Exception
                    FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcelApp, objMWBook)
                    FMergeBusiness.clsExtended.gf_KillExcelProcess(objExcelAppSegment, objSecMWBook)
                    Throw
                End Try

            End If

            ' The export file already exists at this point, so a failed audit insert returns False
            ' without removing it.
            If Not FMergeBusiness.clsExtended.gf_AuditTrialInsert(sFormName, strLocation, sFileName & ".xls", "", "", "", "", "", cboEntity.Text.Trim, "", "", txtYearLock.Text, sFiscalPeriod, "", "Export", False, "") Then
                Return False
            End If


            Return True
        Catch ex As Exception
            ' The exact type name is compared, so subclasses of IOException such as
            ' FileNotFoundException do not match and show no message.
            If ex.GetType.ToString = "System.IO.IOException" Then
                Dim pstrMessage As String
                Dim blnResult As Boolean
                pstrMessage = ex.Message
                ' Both phrases must appear for the message to be replaced; any other IOException
                ' text is shown unchanged.
                blnResult = IIf(pstrMessage.Contains("The process cannot access the file") And pstrMessage.Contains("because it is being used by another process"), True, False)
                If blnResult Then
                    pstrMessage = "The process cannot access to the Excel file because it is already open"
                End If
                gclsError.gf_ErrorHandler(pstrMessage, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End Try
    End Function
#End Region

End Class
