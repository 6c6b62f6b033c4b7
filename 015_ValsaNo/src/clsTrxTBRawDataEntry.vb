' Backs a trial-balance raw-data import screen: it sets up the screen's lookups and grids, loads a
' stored import by its code, rebuilds the missing-COA and equity-movement rows from the stored TB
' lines, validates, and writes COA mappings and the edited grids back. The form is expected to
' call an initialisation overload first, because the private one copies TransactionYearType into
' pTransactionYearType, which gf_RetrieveRecord later reads to choose the effective period. Grid
' cells carry display text in Value and database keys in Tag, and the save, refresh and validation
' routines read those Tags, so the retrieve and save routines must agree on column names and
' positions. Both gf_SaveRecord overloads and gf_Refresh run their writes between gf_BeginTrans
' and gf_CommitTrans, and a failing step leads to gf_RollbackTrans before returning. Group, year,
' period and login context come from the shared members reached through the base class and the
' Imports.
Imports DrateTix
Imports FMergeBusiness

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports FMergeBusiness.clsExtended

''' <summary>
''' Inherits clsData; GroupId and CurrentYear are also reached as clsData members, and the other
''' unqualified context values and helpers resolve through the inheritance or the Imports above. The
''' screen-specific work lives in the Overloads members below.
''' </summary>
Public Class clsTrxTBRawDataEntry
    Inherits FMergeBusiness.clsData

#Region "Variable Declaration"
    ''' <summary>
    ''' Used only by the COA-mapping gf_SaveRecord overload, to write the effective COA for the
    ''' entity from the chosen effective period.
    ''' </summary>
    Private pclsWProcessCOA As New FMergeBusiness.clsWProcessCOA
    ''' <summary>
    ''' Converter helper that handles the equity TB rows, the missing-COA detail rows, TB
    ''' validation, the L5L4 update and the main-record flag update; gf_Refresh and the main
    ''' gf_SaveRecord overload call it inside their transactions.
    ''' </summary>
    Private pclsTrxTBRawDataConveter As New clsTrxTBRawDataConveter
    ''' <summary>
    ''' Only used to fill the effective-period lookup and its label in gf_IntializeEffectiveForm.
    ''' </summary>
    Private pclsConvertingRuleSetup As New RalviRel.clsConvertingRuleSetup
    ''' <summary>
    ''' Lays out the equity movement grid dgvTBForex in gf_Initializeform.
    ''' </summary>
    Private pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    ''' <summary>
    ''' Lays out the imported equity grid and supplies the gf_ValidateEquityExRate and
    ''' gf_TrialBalanceValidationThird checks used by gf_Validate, plus gf_GotAcqTB, whose result
    ''' decides whether the posting button is shown.
    ''' </summary>
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    ''' <summary>
    ''' Builds the column set of the mapping grid; the save, refresh and retrieve routines then
    ''' address its cells by the names Code, Description, COA_Code, Level4, BizSegment, CLocation
    ''' and ALocation.
    ''' </summary>
    Private pclsCommonCode As New clsCommonCode
    ''' <summary>
    ''' Holds the year type; gf_RetrieveRecord tests it for "Quarter" or "Period". It stays empty
    ''' until the private gf_IntializeForm overload copies TransactionYearType into it, and any
    ''' other value leaves the effective period as the lookup initialisation set it.
    ''' </summary>
    Public pTransactionYearType As String
#End Region

#Region "Common Functions"

    ''' <summary>
    ''' Delete Record
    ''' </summary>
    ''' <remarks>Delete record to database table</remarks>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    ''' <summary>
    ''' Intialize form
    ''' </summary>
    ''' <remarks>Intialize values and control use for the form</remarks>
    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Retrieve existing record
    ''' </summary>
    ''' <remarks>Retrieve existing record same business type from database</remarks>
    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    ''' <summary>
    ''' Save record
    ''' </summary>
    ''' <remarks>Insert/Update record to database table</remarks>
    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    ''' <summary>
    ''' Validate form
    ''' </summary>
    ''' <remarks>Check valid date is entered into form</remarks>
    Public Overrides Function gf_Validate() As Boolean

    End Function

#End Region

#Region "Transaction Form Base"

#Region "Initialization"

    ''' <summary>
    ''' Summary-tab setup: lists every import of the current group, current fiscal year and the
    ''' given TB type in dgvSummary, hides the key columns, shows only the current period and
    ''' version '100' through a row filter, then hands the lookup controls to the private overload.
    ''' The ByRef parameters only have their members changed; none of the references is replaced.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As FMerge_DataGridView_Ext, _
                                 ByRef cboEntity As FMerge_LookUp, _
                                 ByRef lblPeriod As Label, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef cboVersion As FMerge_LookUp, _
                                 ByRef sTBType As String) _
                                 As Boolean
        ' Any exception is reported through gf_ErrorHandler, and the remaining steps, including
        ' the lookup setup, are skipped.
        Try
            Dim dtbTemp As DataTable
            Dim ds As New DataSet
            Dim strSql As String

            '-------------Summary Tab-----------------
            strSql = "SELECT Fin_TBRawData_Import_Code, A.EntityCode, B.Description AS Entity, " & _
                        "FiscalPeriod, ImportVersion, " & _
                        "       E.Description AS Version, " & _
                        "       CASE WHEN blnMissingCOAMap = 1 THEN 'Action Required' ELSE '' END AS blnMissingCOAMap, " & _
                        "       CASE WHEN blnEquityMov = 1 THEN 'Yes' ELSE '' END AS blnEquityMov  " & _
                      "FROM Trx_TBRawData_Import_Main A WITH (NOLOCK) " & _
                      "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                      "     A.EntityCode = B.Fin_Entity_Main_Code " & _
                      "     INNER JOIN M_Period C WITH (NOLOCK) ON A.Fin_Period_Code = C.Fin_Period_Code " & _
                      "     INNER JOIN M_Year D WITH (NOLOCK) ON C.Fin_Year_Code = D.Fin_Year_Code " & _
                      "     INNER JOIN M_SystemParameter E WITH (NOLOCK) ON ParameterID = ImportVersion " & _
                      "WHERE A.GroupCode = '" & GroupId & "' AND FiscalYear = '" & CurrentYear & "' AND " & _
                      "      ParameterType = 'TBRawDataVersion' AND TBType = '" & Replace(sTBType, "'", "''") & "' " & _
                      "ORDER BY CAST(FiscalPeriod AS INT), ParameterID, blnMissingCOAMap DESC, blnEquityMov DESC, EntityFrontCode"
            ' The query turns the two bit flags into display text ('Action Required' or 'Yes',
            ' else blank) and joins the version description from M_SystemParameter rows of type
            ' 'TBRawDataVersion'. CAST(FiscalPeriod AS INT) in the ORDER BY sorts numerically, so
            ' period 10 follows 9 rather than 1; within a period, flagged rows come ahead of blank
            ' ones. Single quotes in sTBType are doubled so a quote inside the type does not end
            ' the SQL string literal.
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The key columns are hidden but stay in the bound DataTable, so the form can
                ' still read the import code, entity code and version from the selected row.
                .Columns("Fin_TBRawData_Import_Code").Visible = False
                .Columns("EntityCode").Visible = False
                .Columns("ImportVersion").Visible = False

                ' Only the headers are renamed; the column names stay the SQL aliases that the row
                ' filter below refers to.
                .Columns("FiscalPeriod").HeaderText = "Period"
                .Columns("blnMissingCOAMap").HeaderText = "Missing COA Mapping"
                .Columns("blnEquityMov").HeaderText = "Equity Movement"
            End With
            ' The filter box is ticked before the filter is applied to the bound table's
            ' DefaultView.
            dgvSummary.chkFilterBy.Checked = True
            dtbTemp = CType(dgvSummary.dgvData.DataSource, DataTable)
            ' The period goes in unquoted and the version quoted, e.g. CurrentPeriod 3 gives
            ' "FiscalPeriod = 3 AND ImportVersion = '100'". Because the filter sits on the
            ' DefaultView, the whole year stays in the DataTable, and clearing the filter shows
            ' every period again.
            dtbTemp.DefaultView.RowFilter = "FiscalPeriod = " & CurrentPeriod & " AND ImportVersion = '100'"
            ' Reassigns the same table that was read from DataSource just above.
            dgvSummary.dgvData.DataSource = dtbTemp

            ' The private overload sets pTransactionYearType, which later retrieval depends on.
            gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboVersion)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Configures the entity, period and version lookups: each FMerge_LookUp receives a connection
    ''' string, a base query, a WHERE clause, an ORDER BY and the column to display. Description is
    ''' the display column for entity and version, while callers read the key columns through
    ''' Text("Fin_Entity_Main_Code") or Text("ParameterID").
    ''' </summary>
    Private Overloads Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, _
                               ByRef lblPeriod As Label, _
                               ByRef cboPeriod As FMerge_LookUp, _
                               ByRef cboVersion As FMerge_LookUp) _
                               As Boolean
        Try
            ' gf_RetrieveRecord later tests this copy for "Quarter" or "Period"; the same text is
            ' shown in lblPeriod below.
            pTransactionYearType = TransactionYearType
            'Retrieve entity from M_Entity_Main
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT A.Fin_Entity_Main_Code, B.Description, ISNULL(B.SubGroup_Code,'') AS SubGroup_Code " & _
                                    "FROM Trx_Entity_History A WITH (NOLOCK) " & _
                                    "INNER JOIN M_Entity_Main B WITH (NOLOCK) ON " & _
                                    "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code"
                ' Entities are limited to the current group. The GROUP BY makes an entity with
                ' several Trx_Entity_History rows appear once, and SubGroup_Code comes back as ''
                ' when it is null.
                .WhereClause = "WHERE Group_Code = '" & clsData.GroupId & "' GROUP BY A.FIn_Entity_Main_Code, B.Description, SubGroup_Code"
                .OrderBy = "ORDER BY B.Description"
                .ReturnValue = "Description"
            End With

            ' The inherited helper fills the period lookup; the empty second argument is passed as
            ' is.
            Call gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pTransactionYearType

            With cboVersion
                .ConnectionString = clsConnection.strConnection
                ' ParameterID is selected twice so the lookup has it both as the key and as a
                ' visible Code column. Only parameters of type 'TBRawDataVersion' are offered, the
                ' same type the summary query joins on.
                .SetQuerry = "SELECT ParameterID, ParameterID AS Code, Description FROM M_SystemParameter WITH (NOLOCK)"
                .WhereClause = "WHERE ParameterType = 'TBRawDataVersion'"
                .OrderBy = "ORDER BY ParameterID"
                .ReturnValue = "Description"
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets up the effective-period controls used by the COA-mapping save. The converting-rule
    ''' class fills cboPeriod and lblPeriod, and the year box is preset to CurrentYear.
    ''' gf_ValidateEffectiveCOA later reads that box as the fiscal year for its acquisition check,
    ''' and the COA-mapping gf_SaveRecord writes it to the audit trail.
    ''' </summary>
    Public Function gf_IntializeEffectiveForm(ByRef txtYearLock As FMerge_TextBox, _
                                         ByRef cboPeriod As FMerge_LookUp, _
                                         ByRef lblPeriod As Label) _
                                         As Boolean
        Try
            pclsConvertingRuleSetup.gf_IntializeForm(cboPeriod, lblPeriod, True, "")

            ' The box is preset rather than left blank, so the fiscal-year filter in
            ' gf_ValidateEffectiveCOA has a value even when the user does not edit it.
            txtYearLock.Text = clsData.CurrentYear

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Builds the column layouts of the four entry grids on the TB, mapping and equity tabs. The TB
    ''' grid is built here column by column, the mapping grid by clsCommonCode, and each equity grid
    ''' by a WProcess class after its old columns are cleared. gf_RetrieveTB, gs_Compute_TBTotal,
    ''' gf_SaveTBRecord and the equity retrieve and save routines depend on the column names and
    ''' positions set up here.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvTB As FMerge_DataGridViewEntry, _
                                  ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                  ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                                  ByRef dgvTBForexImported As FMerge_DataGridViewEntry) _
                                  As Boolean

        Dim bnlResult As Boolean

        Try
            '-------------TB Tab-----------------
            With dgvTB
                ' Rows are cleared before the columns. Clearing the columns is wrapped in an empty
                ' Try, so a failure there does not stop the layout.
                .Rows.Clear()
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                ' With no new-row placeholder, every row counted by Rows.Count is a data row,
                ' which the total and save loops rely on.
                .AllowUserToAddRows = False

                ' Columns are inserted at fixed indexes and then addressed by the same indexes.
                ' Other methods look them up by the Name values (Code, Description, Debit, Credit,
                ' Fin_Save_COA_Code). Every visible column is read-only with a beige background,
                ' so the TB lines are shown here but not edited.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "TB Code"
                .Columns(0).Name = "Code"
                .Columns(0).ReadOnly = True
                .Columns(0).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "TB Description"
                .Columns(1).Name = "Description"
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                ' Debit and Credit use the FMerge number-box column type instead of a plain text
                ' column.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "Debit"
                .Columns(2).Name = "Debit"
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Credit"
                .Columns(3).Name = "Credit"
                .Columns(3).ReadOnly = True
                .Columns(3).DefaultCellStyle.BackColor = Color.Beige

                ' This hidden column holds the saved COA key of each TB line: gf_RetrieveTB fills
                ' it and gf_SaveTBRecord writes it back as @Fin_Save_COA_Code.
                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Fin_Save_COA_Code"
                .Columns(4).Name = "Fin_Save_COA_Code"
                .Columns(4).ReadOnly = True
                .Columns(4).Visible = False

                ' Widths are set by index after insertion; the hidden column keeps its default
                ' width.
                .Columns(0).Width = 150
                .Columns(1).Width = 350
                .Columns(2).Width = 120
                .Columns(3).Width = 120
            End With

            '-------------Mapping Tab-----------------
            pclsCommonCode.gs_IntializeMappingDVGTBRawDataEditCOA(dgvMapping)

            '-------------Equity Movement Tab-----------------
            Try
                ' The grid is cleared first, so the column set built by the delegated call starts
                ' from no columns.
                dgvTBForex.Columns.Clear()
            Catch ex As Exception
            End Try

            ' Only the fourth argument is a control; Nothing is passed for the others, so this
            ' call lays out dgvTBForex alone.
            bnlResult = pclsWProcessTB.gf_IntializeForm(Nothing, Nothing, Nothing, dgvTBForex, Nothing)

            Try
                dgvTBForexImported.Columns.Clear()
            Catch ex As Exception
            End Try

            ' Same pattern with the OB TB class, where the imported grid is the third argument and
            ' every other argument is Nothing.
            bnlResult = pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvTBForexImported, Nothing, Nothing, Nothing)
            ' The imported equity rows are display-only; the editable rates live in dgvTBForex.
            dgvTBForexImported.ReadOnly = True

            ' Column 2 absorbs column 5's width before columns 5, 6 and 7 are hidden, e.g. widths
            ' of 200 and 100 give a 300-wide column 2. The retrieve routines fill only cells 1 to
            ' 4 of this grid, and those stay visible.
            dgvTBForexImported.Columns(2).Width = dgvTBForexImported.Columns(2).Width + dgvTBForexImported.Columns(5).Width
            dgvTBForexImported.Columns(5).Visible = False
            dgvTBForexImported.Columns(6).Visible = False
            dgvTBForexImported.Columns(7).Visible = False
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Totals the Debit and Credit columns of the TB grid and writes debit, credit and net (debit
    ''' minus credit) into the three number boxes. Each cell value passes through IsDBNumberNull
    ''' before it is added. For example, rows of 100/0, 50/0 and 0/30 give debit 150, credit 30 and
    ''' net 120; net is negative when credits exceed debits.
    ''' </summary>
    Public Sub gs_Compute_TBTotal(ByRef dgvTB As FMerge_DataGridViewEntry, _
                                      ByRef txtDebit As FMerge_NumberBox, _
                                      ByRef txtCredit As FMerge_NumberBox, _
                                      ByRef txtNet As FMerge_NumberBox)

        Dim dbDebit As Double
        Dim dbCredit As Double
        Dim dbNet As Double
        Dim iRow As Integer

        Try
            ' The boxes are reset first, so if a later step throws they show 0 instead of totals
            ' from an earlier call.
            txtDebit.Text = 0
            txtCredit.Text = 0
            txtNet.Text = 0

            With dgvTB
                ' An empty grid skips the loop and leaves zeros in all three boxes.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        dbDebit = dbDebit + IsDBNumberNull(.Rows(iRow).Cells("Debit").Value)
                        dbCredit = dbCredit + IsDBNumberNull(.Rows(iRow).Cells("Credit").Value)
                    Next
                End If
            End With

            dbNet = dbDebit - dbCredit

            ' The second argument True converts to -1, so FormatNumber uses the regional default
            ' number of decimal places.
            txtDebit.Text = FormatNumber(dbDebit, True)
            txtCredit.Text = FormatNumber(dbCredit, True)
            txtNet.Text = FormatNumber(dbNet, True)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

#End Region

#Region "Save Record"

    ''' <summary>
    ''' COA-mapping save, done in one transaction. For each mapping row it records the account
    ''' source in the import table, writes the COA map, looks up the COAMap_Code that map produced,
    ''' and writes the industry, customer-location and customer-assets detail rows for it. After all
    ''' the rows it saves the effective COA for the entity and writes two audit entries. Any step
    ''' that returns False shows 'ErrorOccur', rolls back and returns False, and the commit happens
    ''' only at the end.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                  ByRef cboEntity As FMerge_LookUp, _
                                  ByRef sFromText As String, _
                                  ByRef cboEffectivePeriod As FMerge_LookUp, _
                                  ByRef txtYearLock As FMerge_TextBox) _
                                  As Boolean

        Dim iRow As Integer
        Dim ds As New DataSet
        Dim sAccSource As String
        Dim sCode As String
        Dim sBizSegment As String
        Dim sCLocation As String
        Dim sALocation As String = ""
        Dim sDefaultBizSegment As String
        Dim sDefaultCLocation As String
        Dim sDefaultALocation As String
        Dim sDescription As String
        Dim sCOA_Code As String
        Dim sEntityCode As String
        Dim strSql As String
        Dim sPeriodCode As String
        Dim sModuleName As String
        Dim sAuditTrialRemark As String
        Dim sChildTableRecord As String
        Dim sChildTableName As String
        Dim sChildFieldKey As String
        Dim sChildSame As String
        Dim sChildSumIF As String
        Dim sPrimaryCode As String
        Dim sFinDate As String
        Dim bnlMoveNext As Boolean
        Dim sNextStep As String
        Dim bnlResult As Boolean
        Dim sNewData As String = ""
        Dim sOldData As String = ""
        Dim sRemark As String = ""
        Dim sChildSum As String = ""

        Try
            ' The result starts as True, and only the failure paths change it.
            gf_SaveRecord = True

            ds = New DataSet

            ' The entity key is read from the lookup's key column and stays the same for every row
            ' below.
            sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")

            '-------------Trial Balance Confirm Mapping Tab-----------------
            clsConnection.gf_BeginTrans()
            ' An empty grid skips all the writes, the effective COA and the audit entries, and the
            ' transaction is committed with nothing in it.
            With dgvMapping
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' The Value of the Code cell is the account source. The COA cell and the
                        ' three segment cells carry their keys in Tag, and the segment tags go
                        ' through IsDBStrNull because they may be blank.
                        sAccSource = .Rows(iRow).Cells("Code").Value
                        sDescription = .Rows(iRow).Cells("Description").Value
                        sCOA_Code = .Rows(iRow).Cells("COA_Code").Tag
                        sBizSegment = IsDBStrNull(.Rows(iRow).Cells("BizSegment").Tag)
                        sCLocation = IsDBStrNull(.Rows(iRow).Cells("CLocation").Tag)
                        sALocation = IsDBStrNull(.Rows(iRow).Cells("ALocation").Tag)
                        ' These values are reset for each row so nothing carries over from the
                        ' previous row; an sCode that is still empty is how a failed COAMap_Code
                        ' lookup is detected below.
                        sCode = ""
                        sDefaultBizSegment = ""
                        sDefaultCLocation = ""
                        sDefaultALocation = ""

                        ' sFinDate is reused here as the account source with its quotes doubled
                        ' for the SQL literal, and further down it is reused again as the audit
                        ' action text.
                        sFinDate = sAccSource
                        sFinDate = sFinDate.Replace("'", "''")

                        'Temporary insert into the old source table, to synchronize new and old database
                        If gf_SaveCOAImport_TB(sEntityCode, sAccSource, sDescription) = False Then
                            Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        ' The map is written only after the import-table insert above has
                        ' succeeded; a failure in either one aborts before any detail rows are
                        ' written for this account.
                        If gf_SaveCOAMap(sEntityCode, sAccSource, sCOA_Code) = False Then
                            Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        ' The lookup matches the map row just written: the group, a SubGroupCode
                        ' that is null or 0 (ISNULL(0,0) is 0, and gf_SaveCOAMap passes subgroup
                        ' 0), the entity and the account source.
                        strSql = "SELECT COAMap_Code FROM Trx_COAMap WITH (NOLOCK) " & _
                                    "WHERE GroupCode=" & GroupId & " AND ISNULL(SubGroupCode,0)=ISNULL(0,0) AND " & _
                                    "      ISNULL(EntityCode,0)=ISNULL(" & sEntityCode & ", 0) AND " & _
                                    "      AccSource = '" & sFinDate & "'"
                        ds = clsConnection.gf_ExecuteDataset(strSql)
                        With ds
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ' Only the first matching row is used.
                                        sCode = .Rows(0).Item("COAMap_Code")
                                    End If
                                End With
                            End If
                        End With

                        ' If no map row is found for this account source, the whole save is
                        ' treated as failed and aborted.
                        If sCode = "" Then
                            Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                        ' Reads the entity-level defaults for business segment, customer location
                        ' and customer assets, which are used when the row leaves a segment blank.
                        strSql = "SELECT BusinessSegment, CustomerLocation, CustomerAssets FROM M_Entity_Main WITH (NOLOCK) " & _
                                "WHERE Group_Code = '" & clsData.GroupId & "'" & _
                                " AND Fin_Entity_Main_Code='" & Replace(sEntityCode, "'", "''") & "'"
                        ' The previous DataSet is disposed before the variable is reused.
                        ds.Dispose()
                        ds = clsConnection.gf_ExecuteDataset(strSql)
                        With ds
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        sDefaultBizSegment = .Rows(0).Item("BusinessSegment")
                                        sDefaultCLocation = .Rows(0).Item("CustomerLocation")
                                        ' If the entity row is missing, the three defaults stay
                                        ' empty and the detail helpers fall back to the entity
                                        ' detail tables.
                                        sDefaultALocation = .Rows(0).Item("CustomerAssets")
                                    End If
                                End With
                            End If
                        End With

                        ' Each helper receives the row's own code first and the entity default
                        ' second; gf_SaveCOAMapIndustries shows the order in which they are
                        ' chosen.
                        If gf_SaveCOAMapIndustries(sBizSegment, sDefaultBizSegment, sEntityCode, sCode) = False Then
                            Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If
                        If gf_SaveCOAMapLocation(sCLocation, sDefaultCLocation, sEntityCode, sCode) = False Then
                            Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If
                        If gf_SaveCOAMapAssets(sALocation, sDefaultALocation, sEntityCode, sCode) = False Then
                            Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                            Exit Function
                        End If

                    Next

                    'Effective COA Mapping
                    bnlResult = pclsWProcessCOA.pf_SaveEffectiveCOA(sEntityCode, cboEffectivePeriod.Text("Fin_Period_Code"), "")
                    ' pf_SaveEffectiveCOA runs once per save, after every row, with the effective
                    ' period key from cboEffectivePeriod.
                    If bnlResult = False Then
                        Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                        Exit Function
                    End If

                    ' The first audit entry is for module Trx_BatchImportMapping, with the remark
                    ' "Add from " plus sFromText and the action text "Add COA Mapping"; the entity
                    ' text is passed as the primary field.
                    sModuleName = "Trx_BatchImportMapping"
                    sAuditTrialRemark = "Add from " & sFromText
                    sChildTableRecord = ""
                    sChildTableName = ""
                    sChildFieldKey = ""
                    sChildSum = ""
                    sChildSame = ""
                    sChildSumIF = ""
                    sPrimaryCode = ""
                    sOldData = ""
                    sNewData = ""
                    sRemark = ""
                    sFinDate = "Add COA Mapping"
                    ' Both audit calls pass bnlMoveNext True and an empty sNextStep.
                    bnlMoveNext = True
                    sNextStep = ""
                    ' Here sNewData follows sOldData; the second audit call puts the year lock and
                    ' the fiscal period in those two positions instead.
                    bnlResult = gf_AuditTrialInsert(sModuleName, sAuditTrialRemark, sChildTableRecord, sChildTableName, sChildFieldKey, _
                                            sChildSum, sChildSame, sChildSumIF, cboEntity.Text, sPrimaryCode, sOldData _
                                            , sNewData, "", sRemark, sFinDate, bnlMoveNext, sNextStep)
                    If bnlResult = False Then
                        Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                        Exit Function
                    End If

                    ' Reset first, so a missing M_Period row leaves the fiscal period empty in the
                    ' audit entry.
                    sPeriodCode = ""
                    strSql = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & Replace(cboEffectivePeriod.Text("Fin_Period_Code"), "'", "''") & "'"
                    ds = clsConnection.gf_ExecuteDataset(strSql)
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' The FiscalPeriod of the effective period, written into the
                                    ' Trx_EffectiveCOA audit entry.
                                    sPeriodCode = .Rows(0).Item("FiscalPeriod")
                                End If
                            End With
                        End If
                    End With

                    ' The second audit entry is for module Trx_EffectiveCOA. sNewData is not reset
                    ' here because this call does not pass it.
                    sModuleName = "Trx_EffectiveCOA"
                    sAuditTrialRemark = "Add from " & sFromText
                    sChildTableRecord = ""
                    sChildTableName = ""
                    sChildFieldKey = ""
                    sChildSum = ""
                    sChildSame = ""
                    sChildSumIF = ""
                    sPrimaryCode = ""
                    sOldData = ""
                    sRemark = ""
                    sFinDate = "Add COA Mapping"
                    bnlMoveNext = True
                    sNextStep = ""
                    bnlResult = gf_AuditTrialInsert(sModuleName, sAuditTrialRemark, sChildTableRecord, sChildTableName, sChildFieldKey, _
                                            sChildSum, sChildSame, sChildSumIF, cboEntity.Text, sPrimaryCode, sOldData _
                                            , txtYearLock.Text, sPeriodCode, sRemark, sFinDate, bnlMoveNext, sNextStep)
                    If bnlResult = False Then
                        Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                        Exit Function
                    End If
                End If
            End With

            ' Reached only when every row and both audit entries have succeeded.
            clsConnection.gf_CommitTrans()
        Catch ex As Exception
            ' An exception anywhere also rolls back the whole batch.
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Writes one account source and its description for the entity into the import table through
    ''' Finproc_Trx_COAImport_TBInsert, with SubGroupCode 0 and the current LoginId. It returns True
    ''' unless the call throws; then it returns False without a message, and the caller shows the
    ''' message and rolls back.
    ''' </summary>
    Private Function gf_SaveCOAImport_TB(ByRef sEntityCode As String, _
                                   ByRef sCode As String, _
                                   ByRef sDescription As String) _
                                   As Boolean
        Dim sFinGroupCode As New SqlClient.SqlParameter
        Dim sFinSubGroupCode As New SqlClient.SqlParameter
        Dim sFinEntityCode As New SqlClient.SqlParameter
        Dim sAccSource As New SqlClient.SqlParameter
        Dim sAccSourceDesc As New SqlClient.SqlParameter
        Dim sLoginID As New SqlClient.SqlParameter
        Dim strStoreProcedure As String

        Try
            gf_SaveCOAImport_TB = True
            strStoreProcedure = "Finproc_Trx_COAImport_TBInsert"

            ' The parameters declared with New above are replaced here by named, typed ones.
            sFinGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sFinSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sFinEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sAccSource = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            sAccSourceDesc = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            sLoginID = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)

            sFinGroupCode.Value = GroupId
            ' The subgroup is fixed at 0, which the COAMap_Code lookup in gf_SaveRecord matches
            ' through ISNULL(SubGroupCode,0).
            sFinSubGroupCode.Value = 0
            ' The entity code string is given to an Int parameter and is converted when the
            ' command runs.
            sFinEntityCode.Value = sEntityCode
            sAccSource.Value = sCode
            sAccSourceDesc.Value = sDescription
            sLoginID.Value = LoginId

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        strStoreProcedure, _
                                                        New SqlClient.SqlParameter() {sFinGroupCode, _
                                                                                      sFinSubGroupCode, _
                                                                                      sFinEntityCode, _
                                                                                      sAccSource, _
                                                                                      sAccSourceDesc, _
                                                                                      sLoginID _
                                                                                      })
        Catch ex As Exception
            gf_SaveCOAImport_TB = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the mapping from account source to COA for the entity through
    ''' Finproc_Trx_COAMapInsert. The account type and level-one code are sent as 0, only the COA
    ''' key from the mapping row's tag is supplied, and the subgroup is 0 as in gf_SaveCOAImport_TB.
    ''' It returns False only when the call throws.
    ''' </summary>
    Private Function gf_SaveCOAMap(ByRef sEntityCode As String, _
                               ByRef sCode As String, _
                               ByRef sFinCOACode As String) _
                               As Boolean
        Dim sFinGroupCode As New SqlClient.SqlParameter
        Dim sFinSubGroupCode As New SqlClient.SqlParameter
        Dim sFinEntityCode As New SqlClient.SqlParameter
        Dim sAccSource As New SqlClient.SqlParameter
        Dim sFinAccountType As New SqlClient.SqlParameter
        Dim sFinCOALevelOne As New SqlClient.SqlParameter
        Dim sFinCOA As New SqlClient.SqlParameter
        Dim strStoreProcedure As String

        Try
            gf_SaveCOAMap = True
            strStoreProcedure = "Finproc_Trx_COAMapInsert"

            sFinGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sFinSubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            sFinEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            sAccSource = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            sFinAccountType = New SqlClient.SqlParameter("@Fin_AccountTypeCode", SqlDbType.Int)
            sFinCOALevelOne = New SqlClient.SqlParameter("@Fin_COA_LevelOne_Code", SqlDbType.Int)
            sFinCOA = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)

            sFinGroupCode.Value = GroupId
            sFinSubGroupCode.Value = 0
            sFinEntityCode.Value = sEntityCode
            sAccSource.Value = sCode
            sFinAccountType.Value = 0
            sFinCOALevelOne.Value = 0
            ' sFinCOACode is the Tag of the COA_Code cell in the mapping grid, given to an Int
            ' parameter.
            sFinCOA.Value = sFinCOACode

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        strStoreProcedure, _
                                                        New SqlClient.SqlParameter() {sFinGroupCode, _
                                                                                      sFinSubGroupCode, _
                                                                                      sFinEntityCode, _
                                                                                      sAccSource, _
                                                                                      sFinAccountType, _
                                                                                      sFinCOALevelOne, _
                                                                                      sFinCOA _
                                                                                      })
        Catch ex As Exception
            gf_SaveCOAMap = False
        End Try
    End Function

    ''' <summary>
    ''' Decides which industry codes to attach to one COAMap_Code and inserts each through
    ''' Finproc_Trx_COAMap_Details_IndustriesInsert with Inactive False. The row's own code comes
    ''' first; else the entity default; else every distinct industry listed for the entity in
    ''' M_Entity_Details_Industries. For example, a blank row with default 5 inserts one row for 5,
    ''' and a blank row with a blank default, where the entity lists 3 and 7, inserts two rows. It
    ''' returns False only on an exception.
    ''' </summary>
    Private Function gf_SaveCOAMapIndustries(ByRef sBizSegmentCode As String, ByRef sDefaultBizCode As String, _
                                             ByRef sEntityCode As String, _
                                             ByRef sCOAMap_Code As String) _
                                             As Boolean
        Dim dt As DataTable
        Dim ds As New DataSet
        Dim iRow As Integer
        Dim strSql As String = ""
        Dim sActon As New SqlClient.SqlParameter
        Dim strStoreProcedure As String
        Dim sLoginID As New SqlClient.SqlParameter
        Dim sInactive As New SqlClient.SqlParameter

        Try
            gf_SaveCOAMapIndustries = True

            ' A one-column string table collects the chosen codes, so the single-code case and the
            ' list case share one insert loop.
            dt = New DataTable
            With dt
                .Columns.Add("Fin_IndustriesCode", GetType(String))

            End With

            If sBizSegmentCode <> "" Then
                dt.Rows.Add()
                ' Row 0 is the row just added, since the table starts empty.
                dt.Rows(0)("Fin_IndustriesCode") = sBizSegmentCode
            Else

                If sDefaultBizCode <> "" Then
                    dt.Rows.Add()
                    dt.Rows(0)("Fin_IndustriesCode") = sDefaultBizCode
                Else
                    ' The fallback query filters on the industry's GroupCode and the entity key;
                    ' DISTINCT keeps an industry listed more than once from being inserted twice.
                    strSql = "SELECT DISTINCT B.Fin_IndustriesCode " & _
                                "FROM M_Entity_Details_Industries A WITH (NOLOCK) " & _
                                "INNER JOIN M_Industries B WITH (NOLOCK) ON " & _
                                "     A.Fin_IndustriesCode = B.Fin_IndustriesCode " & _
                                "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                                "WHERE B.GroupCode = '" & GroupId & "'" & _
                                " AND A.Fin_Entity_Main_Code ='" & Replace(sEntityCode, "'", "''") & "'"

                    ds = clsConnection.gf_NewExecuteDataset(strSql)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    For iRow = 0 To .Rows.Count - 1
                                        ' The table is still empty in this branch, so row iRow of
                                        ' dt is the row just added for row iRow of the result.
                                        dt.Rows.Add()
                                        dt.Rows(iRow)("Fin_IndustriesCode") = .Rows(iRow)("Fin_IndustriesCode")
                                    Next
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            strStoreProcedure = "Finproc_Trx_COAMap_Details_IndustriesInsert"


            ' The parameter objects are created once and get new values on each pass; the
            ' variables named sActon and sLoginID carry @COAMap_Code and @Fin_IndustriesCode.
            sActon = New SqlClient.SqlParameter("@COAMap_Code", SqlDbType.Int)
            sLoginID = New SqlClient.SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
            sInactive = New SqlClient.SqlParameter("@Inactive", SqlDbType.Bit)

            With dt
                ' If no code was found at any level, nothing is inserted and the method still
                ' returns True.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        sActon.Value = sCOAMap_Code
                        sLoginID.Value = .Rows(iRow)("Fin_IndustriesCode")
                        sInactive.Value = False

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                strStoreProcedure, _
                                                                New SqlClient.SqlParameter() {sActon, _
                                                                                                sLoginID, _
                                                                                                sInactive _
                                                                                              })
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveCOAMapIndustries = False
        End Try
    End Function

    ''' <summary>
    ''' Customer-location counterpart of gf_SaveCOAMapIndustries, with the same order of choice: the
    ''' row's country code, else the entity default, else every distinct country in
    ''' M_Entity_Details_Country_Location for the entity. Each chosen code is inserted against the
    ''' COAMap_Code through Finproc_Trx_COAMap_Details_Country_LocationInsert. It returns False only
    ''' on an exception.
    ''' </summary>
    Private Function gf_SaveCOAMapLocation(ByRef sCLocationCode As String, _
                                           ByRef sDefaultCLCode As String, _
                                           ByRef sEntityCode As String, _
                                           ByRef sCOAMap_Code As String) _
                                           As Boolean
        Dim dt As DataTable
        Dim ds As New DataSet
        Dim iRow As Integer
        Dim strSql As String = ""
        Dim sActon As New SqlClient.SqlParameter
        Dim strStoreProcedure As String
        Dim sLoginID As New SqlClient.SqlParameter
        Dim sInactive As New SqlClient.SqlParameter

        Try
            gf_SaveCOAMapLocation = True

            dt = New DataTable
            With dt
                .Columns.Add("Fin_CountryCode", GetType(String))

            End With

            If sCLocationCode <> "" Then
                dt.Rows.Add()
                dt.Rows(0)("Fin_CountryCode") = sCLocationCode
            Else

                If sDefaultCLCode <> "" Then
                    dt.Rows.Add()
                    dt.Rows(0)("Fin_CountryCode") = sDefaultCLCode
                Else
                    ' Here the group filter is on the entity's Group_Code rather than on the
                    ' looked-up table.
                    strSql = "SELECT DISTINCT B.Fin_CountryCode " & _
                                "FROM M_Entity_Details_Country_Location A WITH (NOLOCK) " & _
                                "INNER JOIN M_Country B WITH (NOLOCK) ON " & _
                                "     A.Fin_CountryCode = B.Fin_CountryCode " & _
                                "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                                "WHERE C.Group_Code='" & GroupId & "'" & _
                                " AND C.Fin_Entity_Main_Code ='" & Replace(sEntityCode, "'", "''") & "' "

                    ds = clsConnection.gf_NewExecuteDataset(strSql)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    For iRow = 0 To .Rows.Count - 1
                                        dt.Rows.Add()
                                        dt.Rows(iRow)("Fin_CountryCode") = .Rows(iRow)("Fin_CountryCode")
                                    Next
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            strStoreProcedure = "Finproc_Trx_COAMap_Details_Country_LocationInsert"


            ' In this method sLoginID carries @Fin_CountryCode.
            sActon = New SqlClient.SqlParameter("@COAMap_Code", SqlDbType.Int)
            sLoginID = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            sInactive = New SqlClient.SqlParameter("@Inactive", SqlDbType.Bit)

            With dt
                ' If no code exists at any level, nothing is inserted and True is returned.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        sActon.Value = sCOAMap_Code
                        sLoginID.Value = .Rows(iRow)("Fin_CountryCode")
                        sInactive.Value = False

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                strStoreProcedure, _
                                                                New SqlClient.SqlParameter() {sActon, _
                                                                                                sLoginID, _
                                                                                                sInactive _
                                                                                              })
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveCOAMapLocation = False
        End Try
    End Function

    ''' <summary>
    ''' Customer-assets counterpart of gf_SaveCOAMapLocation: the same row, default and entity-list
    ''' order of choice, with M_Entity_Details_Country_Assets as the source table and
    ''' Finproc_Trx_COAMap_Details_Country_AssetsInsert as the insert procedure. The working column
    ''' is named Fin_CountryCode because the codes are country keys from M_Country. It returns False
    ''' only on an exception.
    ''' </summary>
    Private Function gf_SaveCOAMapAssets(ByRef sALocationCode As String, _
                                           ByRef sDefaultCACode As String, _
                                               ByRef sEntityCode As String, _
                                               ByRef sCOAMap_Code As String) _
                                               As Boolean
        Dim dt As DataTable
        Dim ds As New DataSet
        Dim iRow As Integer
        Dim strSql As String = ""
        Dim sActon As New SqlClient.SqlParameter
        Dim strStoreProcedure As String
        Dim sLoginID As New SqlClient.SqlParameter
        Dim sInactive As New SqlClient.SqlParameter

        Try
            gf_SaveCOAMapAssets = True

            dt = New DataTable
            With dt
                .Columns.Add("Fin_CountryCode", GetType(String))

            End With

            If sALocationCode <> "" Then
                dt.Rows.Add()
                dt.Rows(0)("Fin_CountryCode") = sALocationCode
            Else

                If sDefaultCACode <> "" Then
                    dt.Rows.Add()
                    dt.Rows(0)("Fin_CountryCode") = sDefaultCACode
                Else
                    ' DISTINCT together with the entity and group filters limits the list to the
                    ' countries recorded as asset locations for this entity.
                    strSql = "SELECT DISTINCT B.Fin_CountryCode " & _
                                "FROM M_Entity_Details_Country_Assets A WITH (NOLOCK) " & _
                                "INNER JOIN M_Country B WITH (NOLOCK) ON " & _
                                "     A.Fin_CountryCode = B.Fin_CountryCode " & _
                                "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.Fin_Entity_Main_Code = C.Fin_Entity_Main_Code " & _
                                "WHERE C.Group_Code='" & GroupId & "'" & _
                                " AND C.Fin_Entity_Main_Code ='" & Replace(sEntityCode, "'", "''") & "' "

                    ds = clsConnection.gf_NewExecuteDataset(strSql)

                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    For iRow = 0 To .Rows.Count - 1
                                        dt.Rows.Add()
                                        dt.Rows(iRow)("Fin_CountryCode") = .Rows(iRow)("Fin_CountryCode")
                                    Next
                                End If
                            End With
                        End If
                    End With
                End If
            End If

            strStoreProcedure = "Finproc_Trx_COAMap_Details_Country_AssetsInsert"


            sActon = New SqlClient.SqlParameter("@COAMap_Code", SqlDbType.Int)
            sLoginID = New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
            sInactive = New SqlClient.SqlParameter("@Inactive", SqlDbType.Bit)

            With dt
                ' An empty list means nothing is inserted and True is returned.
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        sActon.Value = sCOAMap_Code
                        sLoginID.Value = .Rows(iRow)("Fin_CountryCode")
                        sInactive.Value = False

                        Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                strStoreProcedure, _
                                                                New SqlClient.SqlParameter() {sActon, _
                                                                                                sLoginID, _
                                                                                                sInactive _
                                                                                              })
                    Next
                End If
            End With
        Catch ex As Exception
            gf_SaveCOAMapAssets = False
        End Try
    End Function

#End Region

#Region "validate"
    ''' <summary>
    ''' Equity-movement validation before saving. It runs three checks in order and stops at the
    ''' first failure, bringing the TabEquityMov tab forward and returning False. The checks are the
    ''' exchange-rate check on dgvTBForex (any non-zero result fails), the converter's equity TB
    ''' check (a positive count fails) and, for TB type "TB" only, the third trial-balance
    ''' validation with numAddCloRate in "MonthlyTB" mode (a positive count fails). An exception is
    ''' reported and also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                                ByRef tabTBRawData As TabControl, _
                                ByRef sFinCode As String, _
                                ByRef numAddCloRate As FMerge_NumberBox, _
                                ByRef sTBType As String) _
                                As Boolean
        Dim sFinPeriod As String
        Dim sEntity As String

        Try
            gf_Validate = True
            ' The keys come from the lookups' key columns, not from their display text.
            sFinPeriod = cboPeriod.Text("Fin_Period_Code")
            sEntity = cboEntity.Text("Fin_Entity_Main_Code")

            If pclsWProcessOBTB.gf_ValidateEquityExRate(dgvTBForex) <> 0 Then
                tabTBRawData.SelectTab("TabEquityMov")

                Return False
            End If
            ' Called here with True, False and no DataSet; gf_Refresh calls the same method with
            ' False, True and a DataSet to receive rows instead.
            If pclsTrxTBRawDataConveter.gf_TBRawData_EquityTB(sEntity, sFinPeriod, sFinCode, dgvTBForex, True, False, sTBType, Nothing) > 0 Then
                tabTBRawData.SelectTab("TabEquityMov")

                Return False
            End If

            ' The test is exact string equality, so only the type "TB" runs this check.
            If sTBType = "TB" Then
                If pclsWProcessOBTB.gf_TrialBalanceValidationThird(dgvTBForex, Nothing, sEntity, sFinPeriod, Nothing, numAddCloRate, "MonthlyTB") > 0 Then
                    tabTBRawData.SelectTab("TabEquityMov")
                    Return False
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef sFinCode As String, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                                ByRef tabTBRawData As TabControl) _
                                As Boolean

        Dim iErrorCount As Integer
        Dim iRow As Integer

        Try
            ' Old error icons are cleared so only the errors from this run show.
            ErrorProvider.Clear()
            iErrorCount = 0

            ' A blank period text fails at once with 'InvalidPeriod', and no other checks run.
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            With dgvTBForex
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        ' Every row is checked before deciding, so all bad cells get error text;
                        ' e.g. rates of 1.2, -0.5 and -3 mark two cells and give a count of 2.
                        If IsDBNumberNull(.Rows(iRow).Cells(5).Value) < 0 Then
                            .Rows(iRow).Cells(5).ErrorText = resourcesError.GetString("PositiveAmtOnly")
                            iErrorCount = iErrorCount + 1
                        End If
                    Next
                End If
            End With

            If iErrorCount <> 0 Then
                ' One summary error goes on the grid, and the equity tab is brought forward.
                ErrorProvider.SetError(dgvTBForex, resourcesError.GetString("ErrFixErrToCont"))
                tabTBRawData.SelectTab("TabEquityMov")
                Return False
            End If

            ' Exit Function leaves the result at its default False, because nothing earlier
            ' assigned it; the year-lock helper receives the ErrorProvider to show its own
            ' message.
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                Exit Function
            End If

            ' bIsDelete is passed as False, so the lock check is done for a save.
            If gf_ValidateRecord(ErrorProvider, sFinCode, False, cboPeriod) = False Then
                Exit Function
            End If

            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks whether the stored import may still be changed under year locking. It reads the
    ''' period the record was saved under, not the one now selected, and passes it to
    ''' gf_ValidateYearLockRecord; on failure the returned message is placed on cboPeriod. A blank
    ''' code means the record has not been stored yet, and it passes straight away.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                                   ByRef sFinCode As String, _
                                                   ByRef bIsDelete As Boolean, _
                                                    ByRef cboPeriod As FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim sFinPeriod As String

        Dim strSql As String
        Dim sErrorMessage As String

        Try
            gf_ValidateRecord = True
            If sFinCode = "" Then Exit Function

            ' "0" is used when the record is not found, so the lock helper still receives a period
            ' key.
            sFinPeriod = "0"
            ds = New DataSet

            strSql = "SELECT Fin_Period_Code FROM Trx_TBRawData_Import_Main WITH (NOLOCK) " & _
                          "WHERE GroupCode = '" & clsData.GroupId & "'" & _
                          " AND Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sFinPeriod = .Rows(0).Item("Fin_Period_Code")
                        End If
                    End With
                End If
            End With

            '--------Validate on Year Locking
            sErrorMessage = ""
            ' The third argument False is passed as is; the helper fills sErrorMessage.
            If gf_ValidateYearLockRecord(sFinPeriod, bIsDelete, False, sErrorMessage) = False Then
                ErrorProvider.SetError(cboPeriod, sErrorMessage)
                gf_ValidateRecord = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

#End Region

#Region "Save Record"
    ''' <summary>
    ''' Main save for an existing import, done in one transaction. It reads the stored entity,
    ''' period and version and builds a remark listing which of the three changed. It then calls the
    ''' delete procedure for sFinCode, writes the audit entry, and updates the main record's flags
    ''' and remarks. Last it writes back the TB grid, the mapping grid, the imported equity grid and
    ''' the equity grid, in that order. Any failure rolls back, and Exit Function leaves the result
    ''' at its default False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                              ByRef cboEntity As FMerge_LookUp, _
                              ByRef cboPeriod As FMerge_LookUp, _
                              ByRef cboVersion As FMerge_LookUp, _
                              ByRef sFormName As String, _
                              ByRef blnMissingCOAMap As Boolean, _
                              ByRef blnAddCOAMap As Boolean, _
                              ByRef blnGotEquityMov As Boolean, _
                              ByRef dgvTB As FMerge_DataGridViewEntry, _
                              ByRef dgvMapping As FMerge_DataGridViewEntry, _
                              ByRef dgvTBForexImported As FMerge_DataGridViewEntry, _
                              ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                              ByRef txtRemarks As FMerge_TextBox _
                              ) _
                              As Boolean
        Dim sChildTableRecord As String = ""
        Dim sChildTableName As String = ""
        Dim sChildFieldKey As String = ""
        Dim sChildSum As String = ""
        Dim sChildSame As String = ""
        Dim sChildSumIF As String = ""
        Dim sPrimaryCode As String = ""
        Dim bResult As Boolean
        Dim sOldData As String = ""
        Dim sRemark As String = ""
        Dim sAction As String = ""
        Dim sNextStep As String = ""
        Dim bnlMoveNext As Boolean
        Dim sFinPeriod As String = ""
        Dim sFiscalYear As String = ""

        Dim sOldVersionCode As String = ""
        Dim sOldVersion As String = ""
        Dim sOldEntityCode As String = ""
        Dim sOldEntity As String = ""
        Dim sOldFinPeriodCode As String = ""
        Dim sOldFinPeriod As String = ""

        Try
            sAction = ""
            sRemark = ""
            sPrimaryCode = ""
            sOldData = ""

            sOldVersionCode = ""
            sOldVersion = ""
            sOldEntityCode = ""
            sOldEntity = ""
            sOldFinPeriodCode = ""
            sOldFinPeriod = ""

            '--------Begin Transaction
            clsConnection.gf_BeginTrans()

            ' This has to run before the delete, while the old values are still there. If no
            ' record is found, the old values stay empty, so all three comparisons differ and the
            ' remark lists every field as changed from "".
            Call gf_RetrieveExistingRecord(sFinCode, sOldVersionCode, sOldVersion, sOldEntityCode, sOldEntity, _
                                           sOldFinPeriodCode, sOldFinPeriod)

            ' Each change adds one line, separated by vbNewLine; e.g. changing the entity and the
            ' version gives two lines, the entity first and then the version.
            If sOldEntityCode <> cboEntity.Text("Fin_Entity_Main_Code") Then
                If sRemark <> "" Then
                    sRemark = sRemark & vbNewLine
                End If

                sRemark = sRemark & "Entity has been change from """ & sOldEntity & """ to """ & _
                                        cboEntity.Text & """"
            End If

            ' The comparison uses period keys, but the remark shows the old FiscalPeriod and the
            ' new period text.
            If sOldFinPeriodCode <> cboPeriod.Text("Fin_Period_Code") Then
                If sRemark <> "" Then
                    sRemark = sRemark & vbNewLine
                End If

                sRemark = sRemark & "Transaction period has been change from """ & sOldFinPeriod & """ to """ & _
                                        cboPeriod.Text & """"
            End If

            If sOldVersionCode <> cboVersion.Text("ParameterID") Then
                If sRemark <> "" Then
                    sRemark = sRemark & vbNewLine
                End If

                sRemark = sRemark & "Version has been change from """ & sOldVersion & """ to """ & _
                                        cboVersion.Text & """"
            End If

            '------Delete 
            If gf_DeleteRecord(sFinCode) = False Then
                ' On an exception gf_DeleteRecord has already shown its own error, so no message
                ' is added here.
                clsConnection.gf_RollbackTrans()
                Exit Function

            End If

            ' The audit action is "Update", and the fiscal year and period come from the selected
            ' period key.
            sAction = "Update"
            sFiscalYear = ""
            sFinPeriod = ""

            Call gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFiscalYear, sFinPeriod)

            sChildTableName = ""
            sChildTableRecord = ""
            sChildFieldKey = ""
            sChildSum = ""

            sChildSame = ""
            sChildSumIF = ""
            sPrimaryCode = ""
            sOldData = ""
            bnlMoveNext = True
            sNextStep = ""

            ' The module name is the form name, the audit remark slot holds the version text, and
            ' sRemark carries the change lines built above.
            bResult = gf_AuditTrialInsert(sFormName, cboVersion.Text, sChildTableRecord, sChildTableName, sChildFieldKey, _
                                            sChildSum, sChildSame, sChildSumIF, cboEntity.Text, sPrimaryCode, sOldData _
                                            , sFiscalYear, sFinPeriod, sRemark, sAction, bnlMoveNext, sNextStep)
            '---- End Master Record -------
            If bResult = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' Writes the three flags and the remarks text to the main record. This is the only
            ' failure at this level with its own message, 'UpdateTBErr'.
            If pclsTrxTBRawDataConveter.gf_UpdateTBRawDataMain(sFinCode, blnMissingCOAMap, blnAddCOAMap, blnGotEquityMov, IsDBStrNull(txtRemarks.Text)) = False Then
                Call gclsError.gf_ErrorHandler("UpdateTBErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()

                Return (False)
            End If

            ' gf_SaveTBRecord shows its own error on an exception.
            If gf_SaveTBRecord(sFinCode, dgvTB) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            If gf_SaveCOAMapRecord(sFinCode, dgvMapping) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' The converter saves the imported equity grid, and a failure shows
            ' 'InsertEquityTBErr'.
            If pclsTrxTBRawDataConveter.gf_SaveTBRawData_EquityTB(sFinCode, dgvTBForexImported) = False Then
                Call gclsError.gf_ErrorHandler("InsertEquityTBErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If

            ' gf_SaveTBRawData_Equity fails without a message, so this path rolls back without
            ' one.
            If gf_SaveTBRawData_Equity(sFinCode, dgvTBForex) = False Then
                clsConnection.gf_RollbackTrans()
                Exit Function
            End If


            '------End Transaction
            clsConnection.gf_CommitTrans()
            ' The only path that returns True, and it comes after the commit.
            Return True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Inserts one Trx_TBRawData_Import_TB row for each TB grid row through
    ''' Finproc_Trx_TBRawData_Import_TB_Insert. The six parameter objects are created once and
    ''' refilled for each row, and the same import code is sent each time. An exception shows the
    ''' error and returns False, and the caller then rolls back every row written so far.
    ''' </summary>
    Private Function gf_SaveTBRecord(ByRef sFinCode As String, _
                                    ByRef dgvTB As FMerge_DataGridViewEntry) _
                                    As Boolean
        Dim strStoreProcedure As String
        Dim sFin_TBRawData_Import_Code As New SqlClient.SqlParameter
        Dim sAccSource As New SqlClient.SqlParameter
        Dim sDescription As New SqlClient.SqlParameter
        Dim sDebit As New SqlClient.SqlParameter
        Dim sCredit As New SqlClient.SqlParameter
        Dim sFin_Save_COA_Code As New SqlClient.SqlParameter
        Dim iRowTemp As Integer

        Try
            gf_SaveTBRecord = True
            strStoreProcedure = "Finproc_Trx_TBRawData_Import_TB_Insert"

            sFin_TBRawData_Import_Code = New SqlClient.SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            sAccSource = New SqlClient.SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            sDescription = New SqlClient.SqlParameter("@AccSourceSaveDesc", SqlDbType.NVarChar, 100)
            sDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            sCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)
            sFin_Save_COA_Code = New SqlClient.SqlParameter("@Fin_Save_COA_Code", SqlDbType.Int)

            With dgvTB
                If .Rows.Count > 0 Then
                    For iRowTemp = 0 To .Rows.Count - 1
                        With .Rows(iRowTemp)
                            ' The cells are read by name, matching the names set in
                            ' gf_Initializeform.
                            sFin_TBRawData_Import_Code.Value = sFinCode
                            sAccSource.Value = IsDBStrNull(.Cells("Code").Value)
                            sDescription.Value = IsDBStrNull(.Cells("Description").Value)
                            ' Debit and credit go through IsDBNumberNull into Decimal parameters.
                            sDebit.Value = IsDBNumberNull(.Cells("Debit").Value)
                            sCredit.Value = IsDBNumberNull(.Cells("Credit").Value)
                            ' The hidden COA key column is sent as an Int parameter.
                            sFin_Save_COA_Code.Value = IsDBStrNull(.Cells("Fin_Save_COA_Code").Value)

                            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                      strStoreProcedure, _
                                                                      New SqlClient.SqlParameter() {sFin_TBRawData_Import_Code, _
                                                                                                    sAccSource, _
                                                                                                    sDescription, _
                                                                                                    sDebit, _
                                                                                                    sCredit, _
                                                                                                    sFin_Save_COA_Code _
                                                                                                })
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True) : gf_SaveTBRecord = False : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Writes each mapping-grid row through the converter as a missing-COA detail row of this
    ''' import, passing the account source, the description and the four key Tags. The first row
    ''' that returns False ends the method with False and no message; an exception shows the error
    ''' and returns False.
    ''' </summary>
    Private Function gf_SaveCOAMapRecord(ByRef sFinCode As String, _
                                         ByRef dgvMapping As FMerge_DataGridViewEntry) _
                                         As Boolean
        Dim iCount As Integer

        Try
            gf_SaveCOAMapRecord = True

            With dgvMapping
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' The Tags, not the Values, carry the COA, industry and country keys, as
                        ' gf_RetrieveMissCOA sets them.
                        If pclsTrxTBRawDataConveter.gf_SaveTBRawDataMissCOADetail(sFinCode, _
                                                                                  CType(.Rows(iCount).Cells("Code"), DataGridViewCell).Value, _
                                                                                  CType(.Rows(iCount).Cells("Description"), DataGridViewCell).Value, _
                                                                                  CType(.Rows(iCount).Cells("COA_Code"), DataGridViewCell).Tag, _
                                                                                  CType(.Rows(iCount).Cells("BizSegment"), DataGridViewCell).Tag, _
                                                                                  CType(.Rows(iCount).Cells("CLocation"), DataGridViewCell).Tag, _
                                                                                  CType(.Rows(iCount).Cells("ALocation"), DataGridViewCell).Tag) = False Then
                            Return (False)
                        End If
                    Next

                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True) : gf_SaveCOAMapRecord = False : Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Inserts the rows of the equity-movement grid through
    ''' Finproc_Trx_TBRawData_Import_Equity_Insert. Cells are read by position: the Tag of cell 1 is
    ''' the COA key, cells 3 and 4 are forex debit and credit, 5 is the rate, and 6 and 7 are debit
    ''' and credit, the same positions gf_RetrieveEquityMov fills. An exception returns False
    ''' without a message.
    ''' </summary>
    Private Function gf_SaveTBRawData_Equity(ByRef sFinCode As String, _
                                                 ByRef dgvTBForex As FMerge_DataGridViewEntry) _
                                                 As Boolean
        Dim iRowTemp As Integer
        Dim strStoreProcedure As String
        Dim sFin_TBRawData_Import_Code As New SqlClient.SqlParameter
        Dim sFin_COA_Code As New SqlClient.SqlParameter
        Dim sForex_Debit As New SqlClient.SqlParameter
        Dim sForex_Credit As New SqlClient.SqlParameter
        Dim sForex_Rate As New SqlClient.SqlParameter
        Dim sDebit As New SqlClient.SqlParameter
        Dim sCredit As New SqlClient.SqlParameter

        Try
            strStoreProcedure = "Finproc_Trx_TBRawData_Import_Equity_Insert"
            gf_SaveTBRawData_Equity = True
            sFin_TBRawData_Import_Code = New SqlClient.SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            sFin_COA_Code = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sForex_Debit = New SqlClient.SqlParameter("@Forex_Debit", SqlDbType.Decimal)
            sForex_Credit = New SqlClient.SqlParameter("@Forex_Credit", SqlDbType.Decimal)
            sForex_Rate = New SqlClient.SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            sDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.Decimal)
            sCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.Decimal)

            ' Set once, since every row belongs to the same import.
            sFin_TBRawData_Import_Code.Value = sFinCode

            With dgvTBForex
                If .Rows.Count > 0 Then
                    For iRowTemp = 0 To .Rows.Count - 1
                        With .Rows(iRowTemp)

                            ' Rows without a COA key in the Tag of cell 1, such as a blank row,
                            ' are skipped.
                            If IsDBStrNull(.Cells(1).Tag) <> "" Then

                                sFin_COA_Code.Value = .Cells(1).Tag
                                sForex_Debit.Value = IsDBNumberNull(.Cells(3).Value)
                                sForex_Credit.Value = IsDBNumberNull(.Cells(4).Value)
                                sForex_Rate.Value = IsDBNumberNull(.Cells(5).Value)
                                sDebit.Value = IsDBNumberNull(.Cells(6).Value)
                                sCredit.Value = IsDBNumberNull(.Cells(7).Value)

                                Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                                             strStoreProcedure, _
                                                                             New SqlClient.SqlParameter() {sFin_TBRawData_Import_Code, _
                                                                                                           sFin_COA_Code, _
                                                                                                           sForex_Debit, _
                                                                                                           sForex_Credit, _
                                                                                                          sForex_Rate, _
                                                                                                           sDebit, _
                                                                                                           sCredit _
                                                                                           })
                            End If
                        End With
                    Next

                End If
            End With
        Catch ex As Exception
            gf_SaveTBRawData_Equity = False
            Exit Function
        End Try
    End Function

#End Region

#Region "Delete Records"

    ''' <summary>
    ''' Reads the stored version, entity and period of an import, both keys and display texts, into
    ''' the ByRef strings. If no row matches, the outputs keep the values the caller passed in, and
    ''' a swallowed exception has the same effect.
    ''' </summary>
    Private Function gf_RetrieveExistingRecord(ByRef sFinCode As String, _
                                               ByRef sVersionCode As String, _
                                               ByRef sVersion As String, _
                                               ByRef sEntityCode As String, _
                                               ByRef sEntity As String, _
                                               ByRef sFin_Period_Code As String, _
                                               ByRef sFiscalPeriod As String) _
                                               As Boolean
        Dim ds As New DataSet
        Dim strSql As String

        Try
            strSql = "SELECT ParameterID, B.Description AS Version, C.Fin_Entity_Main_Code, C.Description AS Entity, " & _
                            "       A.Fin_Period_Code, FiscalPeriod " & _
                        "FROM Trx_TBRawData_Import_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
                        "     A.ImportVersion = ParameterID " & _
                        "     INNER JOIN M_Entity_Main C WITH (NOLOCK) ON A.EntityCode = C.Fin_Entity_Main_Code " & _
                        "     INNER JOIN M_Period D WITH (NOLOCK) ON A.Fin_Period_Code = D.Fin_Period_Code " & _
                        "WHERE ParameterType = 'TBRawDataVersion' AND A.GroupCode = '" & clsData.GroupId & "' AND " & _
                        "      Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ' The inner joins require a matching version parameter, entity and period, so a record
            ' missing any of them returns no row.
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sVersionCode = .Rows(0)("ParameterID")
                            sVersion = .Rows(0)("Version")
                            sEntityCode = .Rows(0)("Fin_Entity_Main_Code")
                            sEntity = .Rows(0)("Entity")
                            sFin_Period_Code = .Rows(0)("Fin_Period_Code")
                            sFiscalPeriod = .Rows(0)("FiscalPeriod")

                        End If
                    End With
                End If
            End With
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_Trx_TBRawData_Import_Delete_Delete for the import code. It returns True unless
    ''' the call throws; then the error is shown and False is returned, which makes gf_SaveRecord
    ''' roll back.
    ''' </summary>
    Private Overloads Function gf_DeleteRecord(ByRef sFinCode As String) _
                                 As Boolean
        Dim strStoreProcedure As String
        Dim sFin_TBRawData_Import_Code As New SqlClient.SqlParameter


        Try
            gf_DeleteRecord = True
            strStoreProcedure = "Finproc_Trx_TBRawData_Import_Delete_Delete"

            sFin_TBRawData_Import_Code = New SqlClient.SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            sFin_TBRawData_Import_Code.Value = sFinCode

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        strStoreProcedure, _
                                                         New SqlClient.SqlParameter() {sFin_TBRawData_Import_Code _
                                                                      })

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Retrieve Records"

    ''' <summary>
    ''' Rebuilds an import's derived rows from its stored TB lines in one transaction. It copies the
    ''' current mapping grid into a table, deletes the missing-COA and equity-TB rows, reads the TB
    ''' lines, and has the converter re-insert the missing-COA rows, passing it the copied mappings.
    ''' It then checks for retained earnings and reloads the mapping grid. Next it recomputes and
    ''' saves the equity-TB rows, updates L5L4, reloads the TB grid, updates the main flags and
    ''' writes a "Refresh" audit entry. Each failure shows its own message, rolls back and returns
    ''' False; an exception rolls back with no message.
    ''' </summary>
    Public Function gf_Refresh(ByRef sFinCode As String, _
                                ByRef cboEntity As FMerge_LookUp, _
                                 ByRef blnMissingCOAMap As Boolean, _
                                 ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                 ByRef btnCOAMap As Button, _
                                 ByRef dgvTBForexImported As FMerge_DataGridViewEntry, _
                                 ByRef blnGotEquityMov As Boolean, _
                                 ByRef dgvTB As FMerge_DataGridViewEntry, _
                                 ByRef blnAddCOAMap As Boolean, _
                                 ByRef btnPosting As Button, _
                                 ByRef sTBType As String, _
                                 ByRef sRemarks As String
                                  ) As Boolean
        Dim sEntityCode As String
        Dim sPeriodCode As String
        Dim sFin_Period_Code As String
        Dim sFiscalYear As String
        Dim ds As New DataSet
        Dim drEquityTBDataRow() As DataRow

        Dim iCount As Integer
        Dim dtb As DataTable
        Dim drNewRow As DataRow
        Dim bGotAcqTB As Boolean

        Dim sModuleName As String
        Dim sAuditTrialRemark As String
        Dim sChildTableName As String
        Dim sChildTableRecord As String
        Dim sChildFieldKey As String
        Dim sChildSum As String
        Dim sChildSame As String
        Dim sChildSumIF As String
        Dim sPrimaryFieldName As String
        Dim sPrimaryCode As String
        Dim sRemark As String
        Dim sNewData As String
        Dim sFinDate As String
        Dim bnlMoveNext As Boolean
        Dim sNextStep As String

        Try
            gf_Refresh = True
            sEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            sPeriodCode = cboPeriod.Text("Fin_Period_Code")

            ' Both flags start as False so the values reported back reflect only this run;
            ' blnGotEquityMov is set below when equity rows exist.
            blnMissingCOAMap = False
            blnGotEquityMov = False

            ds = New DataSet

            ' The converter receives this table's column names, and its key columns are filled
            ' from the cell Tags.
            dtb = New DataTable
            With dtb
                .Columns.Add("Code", GetType(String))
                .Columns.Add("Description", GetType(String))
                .Columns.Add("Fin_COA_Code", GetType(String))
                .Columns.Add("Fin_IndustriesCode", GetType(String))
                .Columns.Add("CLocationCode", GetType(String))
                .Columns.Add("ALocationCode", GetType(String))
            End With

            With dgvMapping
                If .Rows.Count > 0 Then
                    For iCount = 0 To .Rows.Count - 1
                        ' Rows with a blank Code are not copied.
                        If IsDBStrNull(.Rows(iCount).Cells("Code").Value) <> "" Then
                            drNewRow = dtb.NewRow()
                            drNewRow("Code") = .Rows(iCount).Cells("Code").Value
                            drNewRow("Description") = .Rows(iCount).Cells("Description").Value
                            drNewRow("Fin_COA_Code") = IsDBStrNull(.Rows(iCount).Cells("COA_Code").Tag)
                            drNewRow("Fin_IndustriesCode") = IsDBStrNull(.Rows(iCount).Cells("BizSegment").Tag)
                            drNewRow("CLocationCode") = IsDBStrNull(.Rows(iCount).Cells("CLocation").Tag)
                            drNewRow("ALocationCode") = IsDBStrNull(.Rows(iCount).Cells("ALocation").Tag)
                            dtb.Rows.Add(drNewRow)
                        End If
                    Next
                End If
            End With

            '-------delete previous Missing COA
            clsConnection.gf_BeginTrans()
            ' The old derived rows are deleted before they are re-inserted, so a refresh does not
            ' duplicate them; the deletions are part of the transaction and are undone by any
            ' later failure.
            If gf_DeleteMissCOA(sFinCode) = False Then
                Call gclsError.gf_ErrorHandler("DeleteMissCOAErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            '------delete original equity movement
            If gf_DeleteEquityTB(sFinCode) = False Then
                ' A failure to delete the equity-TB rows stops the refresh before the TB lines are
                ' read.
                Call gclsError.gf_ErrorHandler("DeleteEquityTBErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            '------retrieve new TB
            gs_RerieveTB(sFinCode, ds)

            '-------Insert COA Mapping Missing
            If pclsTrxTBRawDataConveter.gf_TBValidation(sEntityCode, ds, sFinCode, blnMissingCOAMap, dtb) = False Then
                ' gf_TBValidation receives the TB lines just read, under the aliases COA, Level4,
                ' Debit and Credit, together with blnMissingCOAMap and the copied mappings; a
                ' False result shows 'InsertMissCOAErr'.
                Call gclsError.gf_ErrorHandler("InsertMissCOAErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            'Check whether the existing TB raw data import file has retained earnings
            If pclsTrxTBRawDataConveter.gf_ValidateTBExcelFileGotRE(sEntityCode, sFinCode) = False Then
                ' A False result stops the refresh after the missing-COA rows have been
                ' re-inserted, and the rollback undoes them.
                Call gclsError.gf_ErrorHandler("TBNoRE", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            '-------Insert COA Mapping Missing to grid
            Call gf_RetrieveMissCOA(sFinCode, dgvMapping)

            ' The mapping button is enabled only when the reloaded grid has missing-COA rows.
            If dgvMapping.Rows.Count > 0 Then
                btnCOAMap.Enabled = True
            Else
                btnCOAMap.Enabled = False
            End If

            bGotAcqTB = False
            ' Posting is offered only when there is no acquisition TB for this entity and period;
            ' gf_RetrieveEquityMovTB applies the same rule.
            bGotAcqTB = pclsWProcessOBTB.gf_GotAcqTB(sEntityCode, sPeriodCode)
            If bGotAcqTB = False Then
                btnPosting.Visible = True
            Else
                btnPosting.Visible = False
            End If



            '------TB EquityMov
            ds = New DataSet
            ' With the last two flags False and True, the converter fills ds with the computed
            ' equity rows instead of a grid; the period key is converted with CInt.
            pclsTrxTBRawDataConveter.gf_TBRawData_EquityTB(sEntityCode, CInt(cboPeriod.Text("Fin_Period_Code")), _
                                                                  sFinCode, dgvTBForexImported, False, True, sTBType, ds)

            ' Keeps the rows with a non-zero Debit or Credit, sorted by COA_Code; the cells below
            ' read columns 1, 2 and 3 of that table by position.
            drEquityTBDataRow = ds.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")
            If drEquityTBDataRow.Length > 0 Then
                ' The add-row placeholder is switched on here; gf_RetrieveEquityMovTB switches it
                ' off again the next time the record is loaded.
                dgvTBForexImported.AllowUserToAddRows = True
                dgvTBForexImported.Rows.Clear()
                dgvTBForexImported.SuspendLayout()
                For iCount = 0 To drEquityTBDataRow.Length - 1
                    With dgvTBForexImported
                        .Rows.Add()
                        .Rows(iCount).Cells(1).Value = IsDBStrNull(drEquityTBDataRow(iCount)("COA_Code"))
                        .Rows(iCount).Cells(1).Tag = IsDBStrNull(drEquityTBDataRow(iCount)("Fin_COA_Code"))
                        .Rows(iCount).Cells(2).Value = drEquityTBDataRow(iCount).Item(3).ToString
                        .Rows(iCount).Cells(2).Tag = IsDBStrNull(drEquityTBDataRow(iCount)("Fin_COA_Code"))
                        ' Values are formatted to five decimals before the number-box formatting,
                        ' e.g. 12.5 becomes 12.50000.
                        .Rows(iCount).Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount).Item(1).ToString), 5))
                        .Rows(iCount).Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount).Item(2).ToString), 5))
                    End With
                Next
                blnGotEquityMov = True
                dgvTBForexImported.ResumeLayout()

                ' The rows just shown are saved inside the same transaction.
                If pclsTrxTBRawDataConveter.gf_SaveTBRawData_EquityTB(sFinCode, dgvTBForexImported) = False Then
                    clsConnection.gf_RollbackTrans()
                    Call gclsError.gf_ErrorHandler("InsertEquityTBErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                    gf_Refresh = False
                    Exit Function
                End If
            Else
                ' With no non-zero rows the grid is emptied, and blnGotEquityMov stays False.
                dgvTBForexImported.Rows.Clear()

            End If

            ' Posting is enabled only when there are equity rows to post.
            If drEquityTBDataRow.Length > 0 Then
                btnPosting.Enabled = True
            Else
                btnPosting.Enabled = False
            End If

            ' Runs after the equity rows are saved and before the TB grid is reloaded, so the grid
            ' shows the updated lines.
            If pclsTrxTBRawDataConveter.gf_UpdateTrialBalanceL5L4(sEntityCode, sFinCode) = False Then
                Call gclsError.gf_ErrorHandler("UpdateTBErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            Call gf_RetrieveTB(sFinCode, dgvTB)


            ' The recalculated flags and sRemarks are written to the main record.
            If pclsTrxTBRawDataConveter.gf_UpdateTBRawDataMain(sFinCode, blnMissingCOAMap, blnAddCOAMap, blnGotEquityMov, sRemarks) = False Then
                Call gclsError.gf_ErrorHandler("UpdateTBErr", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            sFin_Period_Code = ""
            sFiscalYear = ""

            Call gs_RetrieveFinancialYearNPeriod(cboPeriod.Text("Fin_Period_Code"), sFiscalYear, sFin_Period_Code)

            '-------Perform the Audit Trial to the upper table--------------------------
            sModuleName = "Trx_TBRawData_Entry"
            sAuditTrialRemark = ""
            sChildTableName = ""
            sChildTableRecord = ""
            sChildFieldKey = ""
            sChildSum = ""
            sChildSame = ""
            sChildSumIF = ""

            ' The trimmed entity text is the primary field, and "Refresh" is the action text.
            sPrimaryFieldName = cboEntity.Text.Trim
            sPrimaryCode = ""
            sRemark = ""
            sNewData = ""
            sFinDate = "Refresh"
            bnlMoveNext = True
            sNextStep = ""
            ' This call goes through clsExtended; sRemark sits in the slot that holds sOldData in
            ' the save routines, followed by the fiscal year, the period and sNewData.
            If clsExtended.gf_AuditTrialInsert(sModuleName, sAuditTrialRemark, sChildTableRecord, sChildTableName, _
                                                 sChildFieldKey, sChildSum, sChildSame, sChildSumIF, _
                                                 sPrimaryFieldName, sPrimaryCode, sRemark, sFiscalYear, _
                                                 sFin_Period_Code, sNewData, sFinDate, bnlMoveNext, sNextStep) = False Then
                Call gclsError.gf_ErrorHandler("ErrorOccur", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                clsConnection.gf_RollbackTrans()
                gf_Refresh = False
                Exit Function
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            ' No message is shown here, unlike the other failure paths of this method.
            clsConnection.gf_RollbackTrans()
            gf_Refresh = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the import's missing-COA rows through their stored procedure and returns False on an
    ''' exception, leaving the message to gf_Refresh.
    ''' </summary>
    Private Function gf_DeleteMissCOA(ByRef sFinCode As String) As Boolean
        Dim strStoreProcedure As String
        Dim sFin_TBRawData_Import_Code As New SqlClient.SqlParameter

        Try
            gf_DeleteMissCOA = True
            strStoreProcedure = "Finproc_Trx_TBRawData_Import_MissCOA_Delete"

            sFin_TBRawData_Import_Code = New SqlClient.SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            sFin_TBRawData_Import_Code.Value = sFinCode

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        strStoreProcedure, _
                                                         New SqlClient.SqlParameter() {sFin_TBRawData_Import_Code _
                                                                      })
        Catch ex As Exception
            gf_DeleteMissCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the import's equity-TB rows in the same way and returns False on an exception,
    ''' leaving the message to gf_Refresh.
    ''' </summary>
    Private Function gf_DeleteEquityTB(ByRef sFinCode As String) As Boolean
        Dim strStoreProcedure As String
        Dim sFin_TBRawData_Import_Code As New SqlClient.SqlParameter

        Try
            gf_DeleteEquityTB = True
            strStoreProcedure = "Finproc_Trx_TBRawData_Import_EquityTB_Delete"

            sFin_TBRawData_Import_Code = New SqlClient.SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            sFin_TBRawData_Import_Code.Value = sFinCode

            Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                        strStoreProcedure, _
                                                         New SqlClient.SqlParameter() {sFin_TBRawData_Import_Code _
                                                                      })
        Catch ex As Exception
            gf_DeleteEquityTB = False
        End Try

    End Function


    ''' <summary>
    ''' Replaces the ByRef DataSet with the stored TB lines of the import, ordered by account source
    ''' and aliased COA, Level4, Debit and Credit for the converter call in gf_Refresh.
    ''' </summary>
    Private Sub gs_RerieveTB(ByRef sFinCode As String, ByRef TBDataset As DataSet)
        Dim ds As New DataSet
        Dim sComfirmQuery As String

        'Get TB records
        sComfirmQuery = "SELECT AccSource AS COA, AccSourceSaveDesc AS Level4, Debit, Credit FROM Trx_TBRawData_Import_TB WITH (NOLOCK) WHERE " & _
                        "Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "' ORDER BY AccSource"
        TBDataset = clsConnection.gf_NewExecuteDataset(sComfirmQuery)

    End Sub

    ''' <summary>
    ''' Loads a stored import into the entry screen. It initialises the lookups, selects the entity,
    ''' period and version from the main row, and restores the three flags and the remarks. It then
    ''' prepares the effective-period controls, chooses a default effective period and loads the
    ''' closing and average currency rates. Last it fills the TB, mapping, imported-equity and
    ''' equity grids. It returns False when the main row is missing or any grid load fails; an
    ''' exception is reported and also returns False.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef cboEntity As FMerge_LookUp, _
                                      ByRef lblPeriod As Label, _
                                      ByRef cboPeriod As FMerge_LookUp, _
                                      ByRef cboVersion As FMerge_LookUp, _
                                      ByRef blnMissingCOAMap As Boolean, _
                                      ByRef blnAddCOAMap As Boolean, _
                                      ByRef blnEquityMov As Boolean, _
                                      ByRef txtYearLock As FMerge_TextBox, _
                                      ByRef cboEffectivePeriod As FMerge_LookUp, _
                                      ByRef lblEffectivePeriod As Label, _
                                      ByRef numAddCloCode As FMerge_TextBox, _
                                      ByRef numAddCloDesc As FMerge_TextBox, _
                                      ByRef numAddCloRate As FMerge_NumberBox, _
                                      ByRef numAddAvrCode As FMerge_TextBox, _
                                      ByRef numAddAvrDesc As FMerge_TextBox, _
                                      ByRef numAddAvrRate As FMerge_NumberBox, _
                                      ByRef dgvTB As FMerge_DataGridViewEntry, _
                                      ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                      ByRef btnCOAMap As Button, _
                                      ByRef dgvTBForexImported As FMerge_DataGridViewEntry, _
                                      ByRef btnPosting As Button, _
                                      ByRef dgvTBForex As FMerge_DataGridViewEntry, _
                                      ByRef txtRemarks As FMerge_TextBox _
                                      ) _
                                      As Boolean
        Dim sEntityCode As String = ""
        Dim sPeriod As String = ""
        Dim sFinPeriod As String = ""
        Dim sFinQuater As String = ""
        Dim sFiscalYear As String = ""
        Dim ds As New DataSet
        Dim oRow As DataRow
        Dim strSql As String
        Dim sFin_Period_Code As String = ""
        Dim blnQuarterExist As Boolean

        Try
            gf_RetrieveRecord = True

            blnQuarterExist = False
            ' The fiscal year used by the acquisition and first-period queries below, with its
            ' quotes doubled.
            sFiscalYear = CurrentYear

            sFiscalYear = sFiscalYear.Replace("'", "''")

            '----------Master Table
            strSql = "SELECT * FROM Trx_TBRawData_Import_Main WITH (NOLOCK) WHERE Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    ' Runs before ReturnID so the lookups have their queries, and so
                    ' pTransactionYearType is set for the branch below.
                    Call gf_IntializeForm(cboEntity, lblPeriod, cboPeriod, cboVersion)
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            oRow = .Rows(0)

                            ' ReturnID selects the lookup entry by its key; the same keys are kept
                            ' in sEntityCode and sPeriod for the later queries.
                            cboEntity.ReturnID(Trim(IsDBStrNull(oRow.Item("EntityCode"))), "Fin_Entity_Main_Code")
                            sEntityCode = Trim(IsDBStrNull(oRow.Item("EntityCode")))
                            cboPeriod.ReturnID(Trim(IsDBStrNull(oRow.Item("Fin_Period_Code"))), "Fin_Period_Code")
                            sPeriod = Trim(IsDBStrNull(oRow.Item("Fin_Period_Code")))
                            cboVersion.ReturnID(Trim(IsDBStrNull(oRow.Item("ImportVersion"))), "ParameterID")

                            ' The flags go back to the caller through the ByRef Booleans.
                            blnMissingCOAMap = CBool(oRow.Item("blnMissingCOAMap"))
                            blnAddCOAMap = CBool(oRow.Item("blnAddCOAMap"))
                            blnEquityMov = CBool(oRow.Item("blnEquityMov"))

                            txtRemarks.Text = IsDBStrNull(oRow.Item("Remarks"))


                            oRow = Nothing
                        Else
                            ' With no main row, the lookups are initialised but nothing else is
                            ' loaded.
                            Return False
                        End If
                    End With
                Else
                    Return False
                End If
            End With

            ' Sets up the effective lookup and sets the year-lock box to CurrentYear before the
            ' default effective period is chosen.
            gf_IntializeEffectiveForm(txtYearLock, cboEffectivePeriod, lblEffectivePeriod)
            '--------Check whether data is imported Acquisition data
            strSql = "SELECT A.Fin_Period_Code, Fin_Quater_Code FROM Trx_PreAcq_TBImport A WITH (NOLOCK) " & _
                       "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                       "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                       "WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " & _
                       "      PreAcqType = 'NewAcq' AND FiscalYear = '" & sFiscalYear & "'"

            ' Looks for a 'NewAcq' pre-acquisition import of this entity in the fiscal year; only
            ' the first row's period and quarter are used.
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            blnQuarterExist = True
                            sFinPeriod = .Rows(0).Item("Fin_Period_Code")
                            sFinQuater = .Rows(0).Item("Fin_Quater_Code")
                        End If
                    End With
                End If
            End With

            ' In Quarter mode, the effective lookup is set from the acquisition quarter when there
            ' is one, and otherwise from the first quarter of the fiscal year.
            If pTransactionYearType = "Quarter" Then
                If blnQuarterExist = True Then
                    With cboEffectivePeriod
                        ' The text is set to the quarter code and then resolved through the
                        ' lookup's own ReturnValue column.
                        .Text = sFinQuater
                        .ReturnID(.Text, .ReturnValue)
                    End With
                Else
                    'Retrieve the period of the first quarter of the fiscal year
                    strSql = ";WITH #Quarter (Fin_Year_Code, Fin_Quater_Code, Fin_Period_Code, StartDate) AS " & _
                                    "    ( " & _
                                    "        SELECT A.Fin_Year_Code, B.Fin_Quater_Code, MAX(B.Fin_Period_Code) AS MaxFinPeriodCode, " & _
                                    "               MIN(B.StartDate) AS MINStartDate " & _
                                    "        FROM M_Year A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                    "        WHERE B.GroupCode = '" & clsData.GroupId & "' " & _
                                    "        GROUP BY A.Fin_Year_Code, B.Fin_Quater_Code " & _
                                    "    ) SELECT Fin_Period_Code FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                    "WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & sFiscalYear & "' AND " & _
                                    "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                                    "                     FROM #Quarter A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                                    "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                                    "                     WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & sFiscalYear & "')"
                    ' The CTE header renames its columns, so Fin_Period_Code holds each quarter's
                    ' largest period code and StartDate its earliest start; the outer query picks
                    ' the quarter with the earliest start in the fiscal year. E.g. if that quarter
                    ' holds period codes 101, 102 and 103, the result is 103. The leading ';'
                    ' keeps WITH at the start of a statement.
                    ds = clsConnection.gf_ExecuteDataset(strSql)
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    sFin_Period_Code = .Rows(0).Item("Fin_Period_Code")
                                End If
                            End With
                        End If
                    End With
                    ' If there is no result, the effective lookup stays as initialised.
                    If sFin_Period_Code <> "" Then
                        cboEffectivePeriod.ReturnID(sFin_Period_Code, "Fin_Period_Code")
                    End If
                End If

            ElseIf pTransactionYearType = "Period" Then
                ' In Period mode, the acquisition period is used when there is one, and otherwise
                ' the period with the earliest StartDate in the fiscal year.
                If blnQuarterExist = True Then
                    cboEffectivePeriod.ReturnID(sFinPeriod, "Fin_Period_Code")
                Else
                    strSql = "SELECT Fin_Period_Code FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON A.Fin_Year_Code = B.Fin_Year_Code " & _
                                    "WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & sFiscalYear & "' AND " & _
                                    "      A.StartDate = (SELECT MIN(A.StartDate) " & _
                                    "                     FROM M_Period A WITH (NOLOCK) INNER JOIN M_Year B WITH (NOLOCK) ON " & _
                                    "                          A.Fin_Year_Code = B.Fin_Year_Code " & _
                                    "                     WHERE B.GroupCode = '" & clsData.GroupId & "' AND FiscalYear = '" & sFiscalYear & "')"
                    ds = clsConnection.gf_ExecuteDataset(strSql)
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    sFin_Period_Code = .Rows(0).Item("Fin_Period_Code")
                                End If
                            End With
                        End If
                    End With
                    If sFin_Period_Code <> "" Then
                        cboEffectivePeriod.ReturnID(sFin_Period_Code, "Fin_Period_Code")
                    End If
                End If
            End If

            ' Fills the closing-rate and average-rate boxes, with their codes and descriptions,
            ' for the entity and period.
            Call gf_RetrieveCurrency(cboEntity, numAddCloRate, numAddCloCode, numAddCloDesc, cboPeriod, "Closing")
            Call gf_RetrieveCurrency(cboEntity, numAddAvrRate, numAddAvrCode, numAddAvrDesc, cboPeriod, "Average")

            ' The grid loads run in order and stop at the first failure.
            If gf_RetrieveTB(sFinCode, dgvTB) = False Then
                Return False
            End If

            If gf_RetrieveMissCOA(sFinCode, dgvMapping) = False Then
                Return False
            End If
            If dgvMapping.Rows.Count > 0 Then
                btnCOAMap.Enabled = True
            Else
                btnCOAMap.Enabled = False
            End If

            If gf_RetrieveEquityMovTB(sFinCode, sEntityCode, sPeriod, dgvTBForexImported, btnPosting) = False Then
                Return False
            End If

            If gf_RetrieveEquityMov(sFinCode, dgvTBForex) = False Then
                Return False
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Loads the stored TB lines of the import into dgvTB by column name, ordered by account
    ''' source. The grid is cleared and refilled only when rows exist, so an empty result leaves it
    ''' as it was. Debit and Credit are shown through FormatNumber with True, which gives the
    ''' regional default decimals. An exception returns False without a message.
    ''' </summary>
    Public Function gf_RetrieveTB(ByRef sFinCode As String, _
                                   ByRef dgvTB As FMerge_DataGridViewEntry) _
                                  As Boolean
        Dim ds As DataSet
        Dim strSql As String
        Dim iRowTemp As Integer

        Try
            gf_RetrieveTB = True
            ds = New DataSet
            strSql = "SELECT AccSource, AccSourceSaveDesc, Debit, Credit, Fin_Save_COA_Code FROM Trx_TBRawData_Import_TB WITH (NOLOCK) " & _
                     "WHERE Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "' ORDER BY AccSource"
            ds = clsConnection.gf_NewExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvTB.Rows.Clear()
                            ' Adds all the rows at once, then fills them by index.
                            dgvTB.Rows.Add(.Rows.Count)

                            For iRowTemp = 0 To .Rows.Count - 1
                                dgvTB.Rows(iRowTemp).Cells("Code").Value = IsDBStrNull(.Rows(iRowTemp).Item("AccSource"))
                                dgvTB.Rows(iRowTemp).Cells("Description").Value = IsDBStrNull(.Rows(iRowTemp).Item("AccSourceSaveDesc"))
                                dgvTB.Rows(iRowTemp).Cells("Debit").Value = FormatNumber(IsDBStrNull(.Rows(iRowTemp).Item("Debit")), True)
                                dgvTB.Rows(iRowTemp).Cells("Credit").Value = FormatNumber(IsDBStrNull(.Rows(iRowTemp).Item("Credit")), True)
                                dgvTB.Rows(iRowTemp).Cells("Fin_Save_COA_Code").Value = IsDBStrNull(.Rows(iRowTemp).Item("Fin_Save_COA_Code"))
                            Next
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveTB = False : Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Loads the import's missing-COA rows into dgvMapping. The grid is cleared first, so an empty
    ''' result leaves it empty. The LEFT JOINs keep rows whose COA, industry or country is unset,
    ''' showing blank descriptions. Each cell gets the description in Value and the key in Tag, and
    ''' the save, refresh and refresh-check routines read those Tags. An exception returns False.
    ''' </summary>
    Public Function gf_RetrieveMissCOA(ByRef sFinCode As String, _
                            ByRef dgvMapping As FMerge_DataGridViewEntry) _
                           As Boolean
        Dim ds As DataSet
        Dim strSql As String
        Dim iRowTemp As Integer


        Try
            gf_RetrieveMissCOA = True
            strSql = ""

            ds = New DataSet

            dgvMapping.Rows.Clear()

            strSql = "SELECT AccSource, AccSourceSaveDesc, A.Fin_COA_Code, ISNULL(COA_Code,'') AS COA_Code, " & _
            "       ISNULL(B.Description,'') AS Level4, A.Fin_IndustriesCode, ISNULL(C.Description,'') AS BizSegment, " & _
            "       A.Fin_Customer_Location, ISNULL(D.Description,'') AS CLDesc, " & _
            "       A.Fin_Customer_Assets, ISNULL(E.Description,'') AS CADesc " & _
            "FROM Trx_TBRawData_Import_MissCOA A WITH (NOLOCK) LEFT JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
            "     A.Fin_COA_Code = B.Fin_COA_Code " & _
            "     LEFT JOIN M_Industries C WITH (NOLOCK) ON A.Fin_IndustriesCode = C.Fin_IndustriesCode " & _
            "     LEFT JOIN M_Country D WITH (NOLOCK) ON A.Fin_Customer_Location = D.Fin_CountryCode " & _
            "     LEFT JOIN M_Country E WITH (NOLOCK) ON A.Fin_Customer_Assets = E.Fin_CountryCode " & _
            "WHERE Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "' ORDER BY AccSource"


            ds = clsConnection.gf_NewExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvMapping.Rows.Clear()
                            dgvMapping.Rows.Add(.Rows.Count)

                            For iRowTemp = 0 To .Rows.Count - 1
                                '--------COA Tab
                                dgvMapping.Rows(iRowTemp).Cells("Code").Value = IsDBStrNull(.Rows(iRowTemp).Item("AccSource"))
                                dgvMapping.Rows(iRowTemp).Cells("Description").Value = IsDBStrNull(.Rows(iRowTemp).Item("AccSourceSaveDesc"))
                                dgvMapping.Rows(iRowTemp).Cells("COA_Code").Value = IsDBStrNull(.Rows(iRowTemp).Item("COA_Code"))
                                ' Level4 carries the same COA key as COA_Code.
                                dgvMapping.Rows(iRowTemp).Cells("COA_Code").Tag = IsDBStrNull(.Rows(iRowTemp).Item("Fin_COA_Code"))
                                dgvMapping.Rows(iRowTemp).Cells("Level4").Value = IsDBStrNull(.Rows(iRowTemp).Item("Level4"))
                                dgvMapping.Rows(iRowTemp).Cells("Level4").Tag = IsDBStrNull(.Rows(iRowTemp).Item("Fin_COA_Code"))
                                dgvMapping.Rows(iRowTemp).Cells("BizSegment").Value = IsDBStrNull(.Rows(iRowTemp).Item("BizSegment"))
                                dgvMapping.Rows(iRowTemp).Cells("BizSegment").Tag = IsDBStrNull(.Rows(iRowTemp).Item("Fin_IndustriesCode"))
                                dgvMapping.Rows(iRowTemp).Cells("CLocation").Value = IsDBStrNull(.Rows(iRowTemp).Item("CLDesc"))
                                dgvMapping.Rows(iRowTemp).Cells("CLocation").Tag = IsDBStrNull(.Rows(iRowTemp).Item("Fin_Customer_Location"))
                                dgvMapping.Rows(iRowTemp).Cells("ALocation").Value = IsDBStrNull(.Rows(iRowTemp).Item("CADesc"))
                                dgvMapping.Rows(iRowTemp).Cells("ALocation").Tag = IsDBStrNull(.Rows(iRowTemp).Item("Fin_Customer_Assets"))
                            Next

                        End If
                    End With
                End If
            End With

            '-------------End Confirm Trial Balance Tab--------------------------
        Catch ex As Exception
            gf_RetrieveMissCOA = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the stored equity-TB rows into dgvTBForexImported and sets up the posting button:
    ''' shown only when there is no acquisition TB for the entity and period, and enabled only when
    ''' rows were loaded. The inner join with M_COA_LevelFour keeps only rows with a known COA, the
    ''' CAST sorts COA codes as numbers, and rows whose forex amounts are both zero are skipped. An
    ''' exception returns False.
    ''' </summary>
    Public Function gf_RetrieveEquityMovTB(ByRef sFinCode As String, _
                                           ByRef sEntityCode As String, _
                                           ByRef sPeriodCode As String, _
                                        ByRef dgvTBForexImported As FMerge_DataGridViewEntry, _
                                        ByRef btnPosting As Button) _
                                       As Boolean
        Dim ds As DataSet
        Dim drEquityTBDataRow() As DataRow
        Dim iCount As Integer
        Dim strSql As String
        Dim bGotAcqTB As Boolean

        Try
            gf_RetrieveEquityMovTB = True
            ds = New DataSet
            bGotAcqTB = False
            bGotAcqTB = pclsWProcessOBTB.gf_GotAcqTB(sEntityCode, sPeriodCode)
            If bGotAcqTB = False Then
                btnPosting.Visible = True
            Else
                btnPosting.Visible = False
            End If

            strSql = "SELECT A.Fin_COA_Code, Forex_Debit, Forex_Credit, B.Description, COA_Code " & _
                     "FROM Trx_TBRawData_Import_EquityTB A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "WHERE Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "' ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            ds = clsConnection.gf_NewExecuteDataset(strSql)
            ' Item(1), Item(2) and Item(3) below are Forex_Debit, Forex_Credit and Description, by
            ' their order in the SELECT.
            drEquityTBDataRow = ds.Tables(0).Select("Forex_Debit<>0 or Forex_Credit<>0")
            ' The grid is cleared even when nothing is found.
            dgvTBForexImported.Rows.Clear()
            If drEquityTBDataRow.Length > 0 Then
                dgvTBForexImported.SuspendLayout()
                For iCount = 0 To drEquityTBDataRow.Length - 1
                    With dgvTBForexImported
                        .Rows.Add()
                        .Rows(iCount).Cells(1).Value = IsDBStrNull(drEquityTBDataRow(iCount)("COA_Code"))
                        .Rows(iCount).Cells(1).Tag = IsDBStrNull(drEquityTBDataRow(iCount)("Fin_COA_Code"))
                        .Rows(iCount).Cells(2).Value = drEquityTBDataRow(iCount).Item(3).ToString
                        .Rows(iCount).Cells(2).Tag = IsDBStrNull(drEquityTBDataRow(iCount)("Fin_COA_Code"))
                        ' Uses the same five-decimal formatting as gf_Refresh.
                        .Rows(iCount).Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount).Item(1).ToString), 5))
                        .Rows(iCount).Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount).Item(2).ToString), 5))
                    End With
                Next
                dgvTBForexImported.ResumeLayout()
            End If
            If drEquityTBDataRow.Length > 0 Then
                btnPosting.Enabled = True
            Else
                btnPosting.Enabled = False
            End If

            ' Switches off the add-row placeholder that gf_Refresh may have left on.
            dgvTBForexImported.AllowUserToAddRows = False

        Catch ex As Exception
            gf_RetrieveEquityMovTB = False : Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Loads the stored equity-movement rows into dgvTBForex, ordered numerically by COA code and
    ''' skipping rows whose COA key is 0. The cell positions match what gf_SaveTBRawData_Equity
    ''' reads back: 1 is the COA code with the key in its Tag, 2 the description, 3 and 4 forex
    ''' debit and credit, 5 the rate, and 6 and 7 debit and credit. An exception returns False.
    ''' </summary>
    Public Function gf_RetrieveEquityMov(ByRef sFinCode As String, _
                                          ByRef dgvTBForex As FMerge_DataGridViewEntry) _
                                          As Boolean

        Dim drEquityTBDataRow() As DataRow
        Dim ds As DataSet
        Dim strSql As String
        Dim iCount As Integer

        Try
            gf_RetrieveEquityMov = True
            ds = New DataSet
            strSql = "SELECT A.Fin_COA_Code, Forex_Debit, Forex_Credit, Forex_Rate, Debit, Credit, B.Description, COA_Code " & _
                     "FROM Trx_TBRawData_Import_Equity A WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     A.Fin_COA_Code = B.Fin_COA_Code " & _
                        "WHERE Fin_TBRawData_Import_Code = '" & Replace(sFinCode, "'", "''") & "' ORDER BY CAST(COA_Code AS NUMERIC(22,0))"
            ds = clsConnection.gf_NewExecuteDataset(strSql)
            drEquityTBDataRow = ds.Tables(0).Select("Fin_COA_Code <>0")
            dgvTBForex.Rows.Clear()
            If drEquityTBDataRow.Length > 0 Then
                dgvTBForex.SuspendLayout()
                With dgvTBForex
                    For iCount = 0 To drEquityTBDataRow.Length - 1
                        .Rows.Add()
                        .Rows(iCount).Cells(1).Value = IsDBStrNull(drEquityTBDataRow(iCount)("COA_Code"))
                        .Rows(iCount).Cells(1).Tag = IsDBStrNull(drEquityTBDataRow(iCount)("Fin_COA_Code"))

                        .Rows(iCount).Cells(2).Value = drEquityTBDataRow(iCount)("Description")
                        .Rows(iCount).Cells(2).Tag = IsDBStrNull(drEquityTBDataRow(iCount)("Fin_COA_Code"))

                        ' The forex amounts get five decimals; the rate goes to the number-box
                        ' formatter without that rounding step.
                        .Rows(iCount).Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount).Item(1).ToString), 5))
                        .Rows(iCount).Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount).Item(2).ToString), 5))
                        .Rows(iCount).Cells(5).Value = clsExtend.gf_NumBoxFormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount)("Forex_Rate")))
                        ' FormatNumber with False means zero decimal places, so 1234.56 is shown
                        ' as 1235 with the regional grouping.
                        .Rows(iCount).Cells(6).Value = FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount)("Debit")), False)
                        .Rows(iCount).Cells(7).Value = FormatNumber(IsDBNumberNull(drEquityTBDataRow(iCount)("Credit")), False)
                    Next
                End With
                dgvTBForex.ResumeLayout()
            End If

        Catch ex As Exception
            gf_RetrieveEquityMov = False
        End Try
    End Function

#End Region

#Region "Validate User Rights"

    ''' <summary>
    ''' Checks the user group's rights on form sCode: save rights when blnIsSave is True, otherwise
    ''' delete rights. An exception is reported through gf_ErrorHandler(ex, False) and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean, ByRef sCode As String) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave = True Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm(sCode, UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm(sCode, UserGroupId)
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try

    End Function

#End Region

#Region "Batch Process User Rights"

    ''' <summary>
    ''' Checks the user group's right to run batch processing on form sCode; an exception is
    ''' reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm(sCode, UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try

    End Function

#End Region

#Region "Validate Refresh"
    ''' <summary>
    ''' Asks for confirmation before a refresh when any mapping row already has a COA, business
    ''' segment, customer location or customer assets key. The nested checks amount to an OR for
    ''' each row, and the loop stops at the first such row. Answering No returns False; answering
    ''' Yes, or having no such row, returns True. An exception returns False without a message.
    ''' </summary>
    Public Function gf_ValidateRefresh(ByRef dgvMapping As FMerge_DataGridViewEntry) As Boolean
        Dim rowTemp As DataGridViewRow
        Dim iRowTemp As Integer
        Dim iCounter As Integer
        Dim dtrResult As DialogResult

        Try
            gf_ValidateRefresh = True
            iCounter = 0

            With dgvMapping
                If .Rows.Count > 0 Then
                    For iRowTemp = 0 To .Rows.Count - 1
                        rowTemp = .Rows(iRowTemp)
                        ' IsDBNumberNothing is applied to each Tag; e.g. a row with blank COA and
                        ' segment tags but a CLocation tag of 12 counts, and the scan stops there.
                        If Not (IsDBNumberNothing(rowTemp.Cells("COA_Code").Tag) = 0) Then
                            iCounter = iCounter + 1
                        Else
                            If Not (IsDBNumberNothing(rowTemp.Cells("BizSegment").Tag) = 0) Then
                                iCounter = iCounter + 1
                            Else
                                If Not (IsDBNumberNothing(rowTemp.Cells("CLocation").Tag) = 0) Then
                                    iCounter = iCounter + 1
                                Else
                                    If Not (IsDBNumberNothing(rowTemp.Cells("ALocation").Tag) = 0) Then
                                        iCounter = iCounter + 1
                                    End If
                                End If
                            End If
                        End If
                        rowTemp = Nothing
                        If iCounter <> 0 Then
                            Exit For
                        End If
                    Next
                End If
            End With

            If iCounter <> 0 Then
                dtrResult = gclsError.gf_ErrorHandler("TBRawDataMissCOAResfresh", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)
                If dtrResult = DialogResult.No Then
                    Return False
                End If
            End If
        Catch ex As Exception
            gf_ValidateRefresh = False
        End Try
    End Function
#End Region

#Region "Validate Effective COA"
    ''' <summary>
    ''' Validates the effective period chosen for a COA-mapping save. A period is required. If the
    ''' entity has a 'NewAcq' pre-acquisition import in the year typed into txtEffectiveYear and the
    ''' year type is "Quarter" or "Period", the effective period must not start before the
    ''' acquisition period. Then the year lock for the period is checked. This method reads
    ''' TransactionYearType directly, not pTransactionYearType.
    ''' </summary>
    Public Function gf_ValidateEffectiveCOA(ByRef ErrorProvider As ErrorProvider, _
                                            ByRef cboPeriod As FMerge_LookUp, _
                                            ByRef cboEntity As FMerge_LookUp, _
                                            ByRef txtEffectiveYear As FMerge_TextBox) _
                                            As Boolean
        Dim sFinPeriodCode As String = ""
        Dim sAcqFinPeriodCode As String = ""
        Dim sAcqFinQuaterCode As String = ""
        Dim strSql As String
        Dim ds As DataSet
        Dim bAcqExist As Boolean
        Dim sFin_Entity_Main_Code As String
        Dim sFiscalYear As String
        Dim sPeriodDate As String
        Dim sAcqPeriodDate As String

        Try
            ErrorProvider.Clear()
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                Return False
            End If

            sFin_Entity_Main_Code = ""
            sAcqFinPeriodCode = ""
            sAcqFinQuaterCode = ""
            sFinPeriodCode = ""

            ds = New DataSet
            bAcqExist = False

            sFinPeriodCode = cboPeriod.Text("Fin_Period_Code")
            sFin_Entity_Main_Code = cboEntity.Text("Fin_Entity_Main_Code")

            ' The year comes from the text box, with its quotes doubled.
            sFiscalYear = txtEffectiveYear.Text
            sFiscalYear = sFiscalYear.Replace("'", "''")

            '--------Check whether data is imported Acquisition data
            strSql = "SELECT A.Fin_Period_Code, Fin_Quater_Code FROM Trx_PreAcq_TBImport A WITH (NOLOCK) " & _
                       "INNER JOIN M_Period B WITH (NOLOCK) ON " & _
                       "     A.Fin_Period_Code = B.Fin_Period_Code " & _
                       "     INNER JOIN M_Year C WITH (NOLOCK) ON B.Fin_Year_Code = C.Fin_Year_Code " & _
                       "WHERE A.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sFin_Entity_Main_Code, "'", "''") & "' AND " & _
                       "      PreAcqType = 'NewAcq' AND FiscalYear = '" & sFiscalYear & "'"
            ds = clsConnection.gf_ExecuteDataset(strSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            bAcqExist = True
                            ' Only the first acquisition row counts.
                            sAcqFinPeriodCode = .Rows(0).Item("Fin_Period_Code")
                            sAcqFinQuaterCode = .Rows(0).Item("Fin_Quater_Code")
                        End If
                    End With
                End If
            End With

            '----------Validation for Acquisition
            If bAcqExist = True Then
                sPeriodDate = ""
                sAcqPeriodDate = ""

                If TransactionYearType = "Quarter" Or TransactionYearType = "Period" Then
                    ' Both start dates come back as text in SQL Server style 106 (day, abbreviated
                    ' month, year) and are compared after CDate.
                    Call pf_GetPeriodDate(sFinPeriodCode, sPeriodDate)
                    Call pf_GetPeriodDate(sAcqFinPeriodCode, sAcqPeriodDate)


                    '------------If effective period less than acquisition's period then cannot
                    If CDate(sAcqPeriodDate) > CDate(sPeriodDate) Then
                        ' Reached when the acquisition period starts later; equal dates pass. If
                        ' either date was not found it is "", CDate throws, and the catch reports
                        ' the error and returns False.
                        ErrorProvider.SetError(cboPeriod, resourcesError.GetString("EffectPeriodLessAcqPeriod"))
                        Return False
                    End If
                End If
            End If

            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                Return False
            End If

            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns a period's start date through sDate as trimmed style-106 text. sDate is "" when the
    ''' period is not found in the group, and it also stays "" when an error occurs, since errors
    ''' are ignored.
    ''' </summary>
    Private Function pf_GetPeriodDate(ByRef sPeriodCode As String, ByRef sDate As String) As Boolean
        Dim dsTemp As DataSet
        Dim strSql As String

        Try
            dsTemp = New DataSet
            sDate = ""

            strSql = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), StartDate, 106))) FROM M_Period WITH (NOLOCK) " & _
                        "WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_Period_Code = '" & Replace(sPeriodCode, "'", "''") & "'"
            dsTemp = clsConnection.gf_ExecuteDataset(strSql)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            sDate = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
        End Try
    End Function


#End Region

#End Region

End Class
