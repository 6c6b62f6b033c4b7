' Drives a batch screen over investment transaction setups for the current group, covering the
' ordinary setup form and the associate form, which share this class and differ by form name. The
' first gf_IntializeForm overload loads the setups into the details grid and adds the named
' working columns (NCI, DefaultNCI, Remark, Progress, Status, GroupBy, Select). Every method that
' takes the details grid reads those columns by name, so that overload must run first. After
' loading, rows get their default NCI percentages, then pass the staged checks in gf_Validate and
' gf_ProcessValidate. Only then do per-row processing, journal generation or the report run. Named
' batch defaults are saved by replacing all their rows in one transaction, and they are reloaded
' row by row.
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsError
Imports DrateTix
Imports System.Data.SqlClient
Public Class clsTrxInvtranSetupBatch
    Inherits clsData
    ''' <summary>
    ''' Year type copied from TransactionYearType by the batch and group lookup initializers; the
    ''' batch initializer also shows it in lblPeriod.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport, to read the EndDate of the chosen period for the report
    ''' header.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Renders the supporting schedule report in gf_ProcessReport.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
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
    ''' Fills the details grid with the group's setups and then adds the unbound working columns at
    ''' fixed positions. Later methods find these columns by name, so they must exist before any row
    ''' is read.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry,
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try
            Dim dstDetails As DataSet
            Dim sSQLde As String
            Dim sSelect As String
            ' The form name picks the associate flag: "Trx_InvtranSetup_Batch" lists setups with
            ' IsAssociate = 0, and any other name, such as "Trx_InvtranAsso_Batch", lists those
            ' with IsAssociate = 1.
            If sFormName = "Trx_InvtranSetup_Batch" Then
                sSelect = "0"
            Else : sSelect = "1"
            End If

            ' Selling and buying entities are inner joins, so a setup whose selling or buying
            ' entity has no match in the same group is left out of the grid. The investing company
            ' is a left join on ISNULL(InvestingCo,0), so a setup without one still appears, with
            ' an empty Group description unless an entity with code 0 exists. Rows are ordered by
            ' selling entity description, then Code.
            sSQLde = "SELECT GroupCode, InvestingCo, D.Description AS InvetingCoDesc, SellingEntityCode, " _
                & "       B.Description AS SellingEntity, Fin_InvTranSetupCode, Code, " _
                & "       A.Description AS Item, BuyingEntityCode, C.Description AS BuyingEntity" _
                & " FROM M_InvTranSetup_Main A WITH (NOLOCK)" _
                & " INNER JOIN M_Entity_Main B WITH (NOLOCK) ON" _
                & "      B.Fin_Entity_Main_Code = A.SellingEntityCode AND B.Group_Code = A.GroupCode" _
                & "      INNER JOIN M_Entity_Main C WITH (NOLOCK) ON" _
                & "      C.Fin_Entity_Main_Code = A.BuyingEntityCode AND C.Group_Code = A.GroupCode" _
                & "      LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON" _
                & "      D.Fin_Entity_Main_Code = ISNULL(A.InvestingCo,0) AND D.Group_Code = A.GroupCode" _
                & " WHERE A.GroupCode = '" & GroupId & "' AND IsAssociate = " & sSelect _
                & " ORDER BY B.Description, Code"
            dstDetails = gf_ExecuteDataset(sSQLde)

            ' Clearing first drops any manual columns left from an earlier call. Rebinding then
            ' yields the ten query columns at indexes 0 to 9, so the inserts below land where the
            ' fixed indexes expect.
            dgvDetails.Columns.Clear()
            With dgvDetails
                .DataSource = dstDetails.Tables(0)
                .Refresh()
                .Columns("Fin_InvTranSetupCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Code").Visible = False
                .Columns("InvestingCo").Visible = False
                .Columns("SellingEntityCode").Visible = False
                .Columns("BuyingEntityCode").Visible = False
                .Columns("BuyingEntity").Visible = False
                .Columns("InvetingCoDesc").HeaderText = "Group"
                .Columns("InvetingCoDesc").ReadOnly = True
                .Columns("Item").HeaderText = "Trans Desc/ Aggregate Code 2"
                .Columns("Item").ReadOnly = True
                .Columns("SellingEntity").HeaderText = "SellingEntity"
                .Columns("SellingEntity").ReadOnly = True
                ' Inserting at 8 pushes BuyingEntityCode and BuyingEntity to 9 and 10. The next
                ' inserts push them further, so the final layout is NCI 8, DefaultNCI 9, Remark
                ' 10, Progress 11, Status 12, GroupBy 13, Select 14, with the two hidden buying
                ' columns at 15 and 16.
                .Columns.Insert(8, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "NCI's %"
                ' The Tag is the key gf_DatagridLookupColumn passes to AddLookupData, and it
                ' matches the Fin_Percentage_Code alias in that lookup query.
                .Columns(8).Tag = "Fin_Percentage_Code"
                .Columns(8).Name = "NCI"
                .Columns.Insert(9, New DataGridViewCheckBoxColumn)
                .Columns(9).HeaderText = "Default NCI's %"
                .Columns(9).Name = "DefaultNCI"
                .Columns(9).ReadOnly = False
                ' The associate form hides the default flag. gf_RetrieveRecord likewise keeps NCI
                ' editable on that form whatever the saved flag says.
                If sFormName = "Trx_InvtranAsso_Batch" Then
                    .Columns(9).Visible = False
                End If
                .Columns.Insert(10, New DataGridViewTextBoxColumn)
                .Columns(10).HeaderText = "Remark"
                .Columns(10).Name = "Remark"
                .Columns(10).ReadOnly = False

                .Columns.Insert(11, New FMerge_DataGridViewEntry.ProgressColumn)
                .Columns(11).HeaderText = "Progress"
                .Columns(11).Name = "Progress"
                .Columns(11).ReadOnly = True
                .Columns.Insert(12, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(12).HeaderText = "Status"
                .Columns(12).Name = "Status"
                .Columns(12).ReadOnly = True
                .Columns.Insert(13, New DataGridViewCheckBoxColumn)
                .Columns(13).HeaderText = "Group By"
                .Columns(13).Name = "GroupBy"
                .Columns(13).ReadOnly = False
                .Columns.Insert(14, New DataGridViewCheckBoxColumn)
                .Columns(14).HeaderText = "Select"
                .Columns(14).Name = "Select"
                .Columns(14).ReadOnly = False

                ' Widths are set by name after all inserts, so they do not depend on the final
                ' index of each column.
                .Columns("NCI").Width = 70
                .Columns("DefaultNCI").Width = 45
                .Columns("Remark").Width = 110
                .Columns("Progress").Width = 60
                .Columns("Status").Width = 100
                .Columns("GroupBy").Width = 40
                .Columns("Select").Width = 60
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Configures the batch, MIBS and MIPL lookups and the period lookup for the batch screen. Each
    ''' lookup gets its connection, base query, where clause and the column it returns, and later
    ''' methods read codes back through Text("Fin_COA_Code") or Text("Fin_Period_Code").
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As DrateTix.FMerge_LookUp,
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                     ByRef lblPeriod As Label,
                                     ByRef cboMIBS As DrateTix.FMerge_LookUp,
                                     ByRef cboMIPL As DrateTix.FMerge_LookUp,
                                     ByRef sFormName As String) As Boolean
        Try
            'Initialize batch
            With cboBatch
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT BatchDescription AS Description FROM Trx_InvTranSetup_BatchDefault WITH (NOLOCK)"
                ' Batch names are scoped by group and by form name, the same pair
                ' gf_RetrieveRecord, gf_SaveRecordDefault and gf_RetrieveDeleteRecord pass. Quotes
                ' in the form name are doubled so that the name stays inside the SQL literal.
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND FormName = '" & sFormName.Replace("'", "''") & "'"
                .ReturnValue = "Description"
            End With

            ' MIPL and MIBS use the same four-level chart of accounts join. They differ only in
            ' the COA_LevelOne_Code filter, '97' here and '59' for MIBS, and the chosen
            ' Fin_COA_Code is what the save, journal and report calls send.
            With cboMIPL
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" _
                    & " FROM M_COA_LevelFour" _
                    & " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON" _
                    & "      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" _
                    & "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON" _
                    & "      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" _
                    & "      INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON" _
                    & "      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '97'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With
            With cboMIBS
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description" _
                    & " FROM M_COA_LevelFour" _
                    & " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON" _
                    & "      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" _
                    & "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON" _
                    & "      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" _
                    & "      INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON" _
                    & "      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '59'"
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With
            ' The year type is copied before the period lookup is loaded, and the label then shows
            ' the same value.
            pgTransactionYearType = TransactionYearType
            gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Sets up the filter lookups for the details grid: two group lookups built by the shared
    ''' helper and an entity lookup. Returns True once all three are configured, and otherwise
    ''' reports the exception.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboGroup As DrateTix.FMerge_LookUp,
                                     ByRef cboEntity As DrateTix.FMerge_LookUp,
                                     ByRef cboAgrGroup As DrateTix.FMerge_LookUp) As Boolean

        Try
            pgTransactionYearType = TransactionYearType
            gf_InitializeGroupLookUp(cboGroup)

            'Use for Grd_Details filter.
            'Initialize Entity look-up.
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description,Imediate_Holding_Company_Code" _
                    & " FROM M_Entity_Main WITH (NOLOCK)" _
                    & " INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' The join to Trx_Entity_History can return one row per history entry for the same
                ' entity, so DISTINCT collapses them to one lookup entry per entity of type '2' in
                ' the group.
                .WhereClause = "WHERE Group_Code='" & GroupId & "' AND EntityTypeCode = '2' "
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
            End With
            'Use for Grd_Details filter.
            gf_InitializeGroupLookUp(cboAgrGroup)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Shared by the group and aggregate group lookups, so both list the same entities flagged
    ''' IsGroup='True', joined to their detail description and ordered by it.
    ''' </summary>
    Private Function gf_InitializeGroupLookUp(ByRef cboLookUp As DrateTix.FMerge_LookUp) As Boolean
        Try
            'Initialize list of Associated Group.
            With cboLookUp
                .ConnectionString = strConnection
                .SetQuerry = " SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description" _
                    & " From M_Entity_Main WITH (NOLOCK) " _
                    & " INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                .WhereClause = "WHERE Group_Code = '" & GroupId & "' AND IsGroup='True' "
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Resets every grid row to the default NCI for the given period by calling the detail method
    ''' once per row. Any manual NCI already typed into a row is overwritten.
    ''' </summary>
    Public Function gf_IntializeDGVDefaultNCI(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sFinPeriodCode As String) As Boolean
        Try
            Dim dstResults As New DataSet
            Dim sSQLQuerry As String = ""
            Dim sFinFormulaCode As String = ""
            Dim sFinInvTranSetupCode As String = ""
            Dim nDirect As String = ""
            With dgvDetails
                If .Rows.Count > 0 Then
                    For rowIndex As Integer = 0 To .Rows.Count - 1
                        gf_IntializeDGVDefaultNCIDetail(dgvDetails, rowIndex, sFinPeriodCode)
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Marks one row as using the default NCI, locks its NCI cell, and computes the percentage in
    ''' three steps. It finds the row's Direct formula, runs the formula hierarchy procedure for the
    ''' period, and then combines that result with the formula's own Percentage. gf_RetrieveRecord
    ''' calls it for single rows as well.
    ''' </summary>
    Public Function gf_IntializeDGVDefaultNCIDetail(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sFinPeriodCode As String) As Boolean
        Try
            Dim dstResults As New DataSet
            Dim sSQLQuerry As String = ""
            Dim sFinFormulaCode As String = ""
            Dim sFinInvTranSetupCode As String = ""
            Dim nDirect As String = ""
            With dgvDetails
                ' iRowIndex must be a valid row. An index out of range raises an exception, which
                ' goes to the error handler.
                If .Rows.Count > 0 Then

                    .Rows(iRowIndex).Cells("DefaultNCI").Value = True
                    .Rows(iRowIndex).Cells("NCI").ReadOnly = True
                    .Rows(iRowIndex).Cells("NCI").Style.BackColor = Color.Beige
                    ' The variable holds a formula code here, not a setup code. "0" is the
                    ' fallback when no Direct formula matches, and the hierarchy procedure then
                    ' runs with formula code 0.
                    sFinInvTranSetupCode = "0"
                    'Get Fin_FormulaCode
                    sSQLQuerry = "SELECT * FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " _
                                                   & "      EntityCode = @EntityCode AND " _
                                                    & "      InvestingCode = @InvestingCode AND FormulaType = 'Direct'"
                    ' Cell values go through lf_TextParameter, so an empty or DBNull selling
                    ' entity or investing company is sent as an empty string and matches no
                    ' formula.
                    dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                  lf_TextParameter("@GroupCode", GroupId),
                                                                  lf_TextParameter("@EntityCode", .Rows(iRowIndex).Cells("SellingEntityCode").Value),
                                                                  lf_TextParameter("@InvestingCode", .Rows(iRowIndex).Cells("InvestingCo").Value))
                    With dstResults
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' If several Direct formulas match, only the first row
                                    ' returned is used.
                                    sFinInvTranSetupCode = .Rows(0).Item("Fin_FormulaCode")
                                End If
                            End With
                        End If
                    End With

                    'Get Value from Function Movement_Entity_Formula_Hierarchy
                    nDirect = ""
                    ' The batch declares a local output variable, passes it to the procedure as
                    ' OUTPUT and then selects it. This returns the output value as the first
                    ' column of the first table, so the dataset helper can read it without an
                    ' output SqlParameter.
                    sSQLQuerry = "DECLARE @Input_2 VARCHAR(100) " _
                                & vbCrLf _
                                & "EXEC Movement_Entity_Formula_Hierarchy @FormulaCode, @GroupCode, " _
                                & "                                       @PeriodCode, @Input_2 = @Input_2 OUTPUT " _
                                & vbCrLf _
                                & "SELECT @Input_2"

                    dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                  lf_TextParameter("@FormulaCode", sFinInvTranSetupCode),
                                                                  lf_TextParameter("@GroupCode", GroupId),
                                                                  lf_TextParameter("@PeriodCode", sFinPeriodCode))
                    With dstResults
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    nDirect = .Rows(0).Item(0)
                                End If
                            End With
                        End If
                    End With
                    ' The hierarchy value is combined only when its numeric form is greater than
                    ' zero. A zero, negative or empty result leaves NCI at "0".
                    If IsDBNumberNull(nDirect) > 0 Then
                        Dim ndirectPercentage As Double = 0
                        Dim nPercentage As Double = 0
                        Dim bDirect As Boolean = False
                        'Get Direct Value from M_Entity_Formula
                        sSQLQuerry = "SELECT Percentage, DirectDisplayPercentage FROM M_Entity_Formula WITH (NOLOCK) WHERE Fin_FormulaCode = @FormulaCode"
                        dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                      lf_TextParameter("@FormulaCode", sFinInvTranSetupCode))
                        With dstResults
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        ndirectPercentage = .Rows(0).Item("Percentage")
                                        bDirect = .Rows(0).Item("DirectDisplayPercentage")
                                    End If
                                End With
                            End If
                        End With
                        ' Worked example with Percentage 60 and hierarchy value 25: with
                        ' DirectDisplayPercentage set, the result is 85; without it, 35. With
                        ' Percentage 10 and the flag clear, 10 - 25 = -15, which the sign flip
                        ' below turns into 15.
                        If bDirect Then
                            nPercentage = ndirectPercentage + IsDBNumberNull(nDirect)
                        Else
                            nPercentage = ndirectPercentage - IsDBNumberNull(nDirect)
                        End If
                        If nPercentage < 0 Then
                            nPercentage = nPercentage * -1
                        End If
                        .Rows(iRowIndex).Cells("NCI").Value = nPercentage
                        ' The raw double is written first and then replaced by its
                        ' gf_NumBoxFormatNumber form, so the cell ends up holding the formatted
                        ' value.
                        .Rows(iRowIndex).Cells("NCI").Value = gf_NumBoxFormatNumber(.Rows(iRowIndex).Cells("NCI").Value)
                    Else
                        .Rows(iRowIndex).Cells("NCI").Value = "0"
                    End If

                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks the batch screen in stages and stops at the first failure, placing the message on the
    ''' control at fault. sType selects the stages: "Save" adds the batch name checks, "Generate"
    ''' skips the aggregate checks, and any value other than "Save" adds the year lock check.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry,
                                ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sType As String,
                                ByRef txtDefaultAggregate As DrateTix.FMerge_TextBox,
                                 ByRef txtDefaultRemark As DrateTix.FMerge_TextBox,
                                 ByRef cboMIBS As DrateTix.FMerge_LookUp, ByRef cboMIPL As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim sSQLQuerry As String = ""
            Dim bHaveData As Boolean
            gf_Validate = True
            ErrorProvider.Clear()

            ' The 250 character limit matches the size of @BatchDescription in
            ' gf_SaveRecordDefault.
            If sType = "Save" Then
                If cboBatch.Text = "" Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("InvalidDescription"))
                    gf_Validate = False
                    Exit Function
                End If
                'Check Desc length 250
                If cboBatch.Text.Length > 250 Then
                    ErrorProvider.SetError(cboBatch, resourcesError.GetString("Max250Char"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            ' The private overload checks the period, resets Status and Progress on every row, and
            ' validates the selected rows' NCI values. It runs for every sType.
            If Not gf_Validate(ErrorProvider, dgvDetails, cboPeriod, sType) Then
                gf_Validate = False
                Exit Function
            End If

            ' GroupBy on any row, selected or not, makes the default aggregate code mandatory.
            If sType <> "Generate" Then
                'Validate null defaultAggregate
                bHaveData = False
                With dgvDetails
                    For index As Integer = 0 To .Rows.Count - 1
                        If .Rows(index).Cells("GroupBy").Value Then
                            bHaveData = True
                            Exit For
                        End If
                    Next
                End With
                If bHaveData Then
                    If txtDefaultAggregate.Text.Trim = "" Then
                        ErrorProvider.SetError(txtDefaultAggregate, resourcesError.GetString("InvalidAggregateCode2"))
                        gf_Validate = False
                        Exit Function
                    End If
                    ' Emptiness is tested on the trimmed text but the space checks read the raw
                    ' text. For example " ABC" passes the empty check and then fails
                    ' SpaceInFrontDesc. Trimmed text that is not empty guarantees at least one
                    ' character, so both Substring calls have a character to read.
                    If txtDefaultAggregate.Text.Trim <> "" Then
                        'Check Space in front description
                        sSQLQuerry = txtDefaultAggregate.Text.Substring(0, 1)
                        If sSQLQuerry = " " Then
                            ErrorProvider.SetError(txtDefaultAggregate, resourcesError.GetString("SpaceInFrontDesc"))
                            gf_Validate = False
                            Exit Function
                        End If

                        'Check space at back description
                        sSQLQuerry = txtDefaultAggregate.Text.Substring(txtDefaultAggregate.Text.Length - 1, 1)
                        If sSQLQuerry = " " Then
                            ErrorProvider.SetError(txtDefaultAggregate, resourcesError.GetString("SpaceAtBackDesc"))
                            gf_Validate = False
                            Exit Function
                        End If
                    End If

                End If
            End If

            ' Both account lookups are required for every sType, before the aggregate comparison
            ' and the year lock.
            If cboMIBS.Text = "" Then
                ErrorProvider.SetError(cboMIBS, resourcesError.GetString("NoLevelFourCOA"))
                gf_Validate = False
                Exit Function
            End If
            If cboMIPL.Text = "" Then
                ErrorProvider.SetError(cboMIPL, resourcesError.GetString("NoLevelFourCOA"))
                gf_Validate = False
                Exit Function
            End If

            'Validate Aggregate Code 2 against the default aggregate
            If sType <> "Generate" Then
                bHaveData = False
                With dgvDetails
                    For index As Integer = 0 To .Rows.Count - 1
                        If .Rows(index).Cells("Select").Value Then
                            If .Rows(index).Cells("GroupBy").Value Then
                                bHaveData = True
                                Exit For
                            End If
                        End If
                    Next

                    For index As Integer = 0 To .Rows.Count - 1
                        'Group same Aggregate Code 2
                        If .Rows(index).Cells("Select").Value Then
                            If Not CBool(.Rows(index).Cells("GroupBy").Value) Then
                                If IsDBStrNull(.Rows(index).Cells("Item").Value) = txtDefaultAggregate.Text Then
                                    If bHaveData Then
                                        .Rows(index).Cells("Item").ErrorText = resourcesError.GetString("AggCodeSameWithDefault")
                                        gf_Validate = False
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    Next
                End With
            End If

            ' The year lock is checked for every sType except "Save", so saving a batch default
            ' works even in a locked year.
            If sType <> "Save" Then
                If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                    gf_Validate = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function
    ''' <summary>
    ''' Checks shared by all sTypes: a period must be chosen and at least one row selected, and each
    ''' selected row's manual NCI must be a number from -100 to 100. Status, Progress and the Status
    ''' colour are reset on every row first, even when validation then fails.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider,
                                 ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry,
                                ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sType As String) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()
            If cboPeriod.Text = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            Dim nRow As Integer
            With dgvDetails
                For nRow = 0 To .Rows.Count - 1
                    .Rows(nRow).Cells("Status").Value = ""
                    .Rows(nRow).Cells("Progress").Value = 0
                    .Rows(nRow).Cells("Status").Style.BackColor = Color.White
                Next

                'Validate NCI's %
                Dim nRowSelectCount As Integer = 0
                With dgvDetails
                    If .Rows.Count > 0 Then
                        For nRow = 0 To .Rows.Count - 1
                            If .Rows(nRow).Cells("Select").Value Then
                                nRowSelectCount = nRowSelectCount + 1
                                Exit For
                            End If
                        Next
                    End If
                End With

                If nRowSelectCount = 0 Then
                    ErrorProvider.SetError(dgvDetails, resourcesError.GetString("SelectRecordProceed"))
                    gf_Validate = False
                    Exit Function
                End If

                ' NCI errors do not exit early: every bad selected row gets its own ErrorText and
                ' the result is False. For example "abc" gives MustNumeric and "150" gives
                ' InvalidNCI, while "-100", "100" and an empty cell pass. Rows using the default
                ' NCI are not checked.
                For nRow = 0 To .Rows.Count - 1
                    If .Rows(nRow).Cells("Select").Value Then
                        .Rows(nRow).Cells("NCI").ErrorText = ""
                        If .Rows(nRow).Cells("DefaultNCI").Value = False Then
                            If IsDBStrNull(.Rows(nRow).Cells("NCI").Value) <> "" Then
                                If Not IsNumeric(.Rows(nRow).Cells("NCI").Value) Then
                                    .Rows(nRow).Cells("NCI").ErrorText = resourcesError.GetString("MustNumeric")
                                    gf_Validate = False
                                Else
                                    If IsDBNumberNull(.Rows(nRow).Cells("NCI").Value) < -100 Then
                                        .Rows(nRow).Cells("NCI").ErrorText = resourcesError.GetString("InvalidNCI")
                                        gf_Validate = False
                                    End If
                                    If IsDBNumberNull(.Rows(nRow).Cells("NCI").Value) > 100 Then
                                        .Rows(nRow).Cells("NCI").ErrorText = resourcesError.GetString("InvalidNCI")
                                        gf_Validate = False
                                    End If
                                End If
                            End If
                        End If

                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try

    End Function
    ''' <summary>
    ''' Runs per-row checks on every selected row and writes failures to the row's Select cell.
    ''' Within a row, bPassed stops the later checks after the first failure, but the loop still
    ''' moves on to other rows. A second pass then checks the tax rate of every selected row,
    ''' whatever the first pass found, so a row can end with the tax message over an earlier one.
    ''' </summary>
    Public Function gf_ProcessValidate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry,
                                       ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                       ByRef sType As String) As Boolean
        Try
            Dim nRow As Integer
            gf_ProcessValidate = True
            Dim sFinInvTranSetupCode As String = ""
            Dim sSQLQuerry As String = ""
            Dim dstResults As New DataSet


            Dim bPassed As Boolean = True
            Dim bInfiniteUsefulLife As Boolean = False
            With dgvDetails
                If .Rows.Count > 0 Then
                    For nRow = 0 To .Rows.Count - 1
                        If .Rows(nRow).Cells("Select").Value Then
                            bPassed = True
                            sFinInvTranSetupCode = ""
                            sFinInvTranSetupCode = IsDBStrNull(.Rows(nRow).Cells("FIn_InvTranSetupCode").Value)

                            '*********************************************************************
                            'Validate usefuls life of the list of Aggregate Code 2 selected 
                            'to check if asset will be fully amortized
                            '*********************************************************************

                            'Get Infinite Useful Life (Fin_InvTranSetupCode)
                            sSQLQuerry = "SELECT InfiniteUsefulLife FROM M_InvTranSetup_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode = @FinInvTranSetupCode"
                            ' Each query replaces dstResults, so the previous dataset is disposed
                            ' before the next call.
                            dstResults.Dispose()
                            dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                          lf_TextParameter("@FinInvTranSetupCode", sFinInvTranSetupCode))
                            With dstResults
                                If .Tables.Count > 0 Then
                                    With .Tables(0)
                                        If .Rows.Count > 0 Then
                                            bInfiniteUsefulLife = .Rows(0).Item("InfiniteUsefulLife")
                                        End If
                                    End With
                                End If
                            End With

                            'Check Amortization Schedule
                            If bPassed Then
                                ' A setup with no rows in M_InvTranSetup_Depn has no amortization
                                ' schedule and fails here.
                                sSQLQuerry = "SELECT * FROM M_InvTranSetup_Depn WITH (NOLOCK) WHERE FIn_InvTranSetupCode = @FinInvTranSetupCode"
                                dstResults.Dispose()
                                dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                              lf_TextParameter("@FinInvTranSetupCode", sFinInvTranSetupCode))
                                If dstResults.Tables.Count > 0 Then
                                    If dstResults.Tables(0).Rows.Count = 0 Then
                                        .Rows(nRow).Cells("Select").ErrorText = resourcesError.GetString("NoAmortizeSchedule")
                                        bPassed = False
                                        gf_ProcessValidate = False
                                    End If
                                End If
                            End If

                            'Check existing in M_InvTranSetup_Main (Trans not created yet)
                            If bPassed Then
                                ' The setup's Fin_Period_Code must be at or before the chosen
                                ' period. Otherwise its transaction counts as not yet created,
                                ' with a separate message wording when generating.
                                sSQLQuerry = "SELECT * FROM M_InvTranSetup_Main WITH (NOLOCK) WHERE Fin_InvTranSetupCode = @FinInvTranSetupCode AND " _
                                             & "      Fin_Period_Code <= @FinPeriodCode"
                                dstResults.Dispose()
                                dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                              lf_TextParameter("@FinInvTranSetupCode", sFinInvTranSetupCode),
                                                                              lf_TextParameter("@FinPeriodCode", cboPeriod.Text("Fin_Period_Code")))
                                If dstResults.Tables.Count > 0 Then
                                    If dstResults.Tables(0).Rows.Count = 0 Then
                                        Dim sMessageError As String = ""
                                        If sType <> "Generate" Then
                                            sMessageError = resourcesError.GetString("TransactionNotYetCreated")
                                        Else
                                            sMessageError = resourcesError.GetString("TransactionNotYetCreatedReport")
                                        End If
                                        .Rows(nRow).Cells("Select").ErrorText = sMessageError
                                        bPassed = False
                                        gf_ProcessValidate = False
                                    End If
                                End If
                            End If

                            If bPassed Then
                                ' The CTE numbers the group's periods by StartDate, starting from
                                ' the setup's own period. It keeps those numbered up to
                                ' TotalUsefulLife, taken from the setup's useful-life row with the
                                ' highest Fin_Period_Code. With a useful life of 12, rows 1 to 12
                                ' come back, and the last is the final period of useful life.
                                sSQLQuerry = ";WITH tblTemp(Fin_Period_Code, StartDate, RowIndex) AS " _
                                    & "    (" _
                                    & "         SELECT Fin_Period_Code, StartDate, CAST(ROW_NUMBER() OVER (ORDER BY StartDate) AS Nvarchar(20))" _
                                    & "         FROM M_Period WITH (NOLOCK)" _
                                    & "         WHERE GroupCode = @GroupCode AND " _
                                    & "              Fin_Period_Code >= " _
                                    & "              (SELECT Fin_Period_Code FROM M_InvTranSetup_Main WITH (NOLOCK)" _
                                    & "                WHERE Fin_InvTranSetupCode = @FinInvTranSetupCode)" _
                                    & "     ) SELECT * FROM tblTemp WHERE CAST(RowIndex AS INT) <= (SELECT TotalUsefulLife FROM M_InvTranSetup_UsefulLife WITH (NOLOCK)" _
                                    & "                                 WHERE Fin_InvTranSetupCode = @FinInvTranSetupCode AND " _
                                    & "                                      Fin_Period_Code = (SELECT MAX(Fin_Period_Code)" _
                                    & "                                                          FROM M_InvTranSetup_UsefulLife WITH (NOLOCK)" _
                                    & "                                                          WHERE Fin_InvTranSetupCode = @FinInvTranSetupCode))"
                                dstResults.Dispose()
                                dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                                              lf_TextParameter("@GroupCode", GroupId),
                                                                              lf_TextParameter("@FinInvTranSetupCode", sFinInvTranSetupCode))
                                If dstResults.Tables.Count > 0 Then
                                    ' If nothing comes back, for example because the setup has no
                                    ' useful-life row and the comparison with NULL drops every
                                    ' period, the row passes this check.
                                    If dstResults.Tables(0).Rows.Count > 0 Then
                                        ' The chosen period is compared by code with the
                                        ' Fin_Period_Code of the last numbered row. A greater code
                                        ' counts as past the useful life.
                                        If IsDBNumberNothing(cboPeriod.Text("Fin_Period_Code")) > _
                                            IsDBNumberNothing(dstResults.Tables(0).Rows(dstResults.Tables(0).Rows.Count - 1).Item("Fin_Period_Code")) Then
                                            Dim sMessageError As String = ""
                                            If sType <> "Generate" Then
                                                sMessageError = resourcesError.GetString("TransactionOverUsefulLife")
                                            Else
                                                sMessageError = resourcesError.GetString("TransactionOverUsefulLifeReport")
                                            End If
                                            .Rows(nRow).Cells("Select").ErrorText = sMessageError
                                            bPassed = False
                                            gf_ProcessValidate = False
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    Next
                    ' Runs even when the first pass failed, so every selected row also gets the
                    ' tax rate check.
                    For nRow = 0 To .Rows.Count - 1
                        Dim sFinInvTrans As String
                        If .Rows(nRow).Cells("Select").Value Then
                            sFinInvTrans = IsDBStrNull(.Rows(nRow).Cells("Fin_InvTranSetupCode").Value)
                            If Not gf_ValidateTaxRate(sFinInvTrans) Then
                                .Rows(nRow).Cells("Select").ErrorText = resourcesError.GetString("LatestYrNoTaxRate")
                                gf_ProcessValidate = False
                            End If
                        End If
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ProcessValidate = False
        End Try
    End Function
    ''' <summary>
    ''' Builds every ad hoc query parameter as NVarChar(4000) from Convert.ToString, so Nothing and
    ''' DBNull become empty strings. The database converts the text to the column types in each
    ''' comparison.
    ''' </summary>
    Private Function lf_TextParameter(ByVal sName As String, ByVal oValue As Object) As SqlParameter
        Dim param As New SqlParameter(sName, SqlDbType.NVarChar, 4000)
        param.Value = Convert.ToString(oValue)
        Return param
    End Function

    Private Function gf_ValidateTaxRate(ByRef sFinInvTranSetupCode As String) As Boolean
        Try
            Dim parmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parmFinInvTranSetupCode As New SqlParameter("@FinInvTranSetupCode", SqlDbType.Int)
            Dim parmValidate As New SqlParameter("@bValidation", SqlDbType.Bit)
            Dim strSPName As String = "Movement_InvTransSetup_AmortizedSchedule_Process_Validated"
            parmGroupCode.Value = GroupId
            parmFinInvTranSetupCode.Value = sFinInvTranSetupCode
            parmValidate.Direction = ParameterDirection.Output
            gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSPName, parmGroupCode, parmFinInvTranSetupCode, parmValidate)

            If parmValidate.Value = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as one row holds user input. That means a manual NCI value (DefaultNCI
    ''' off and NCI not empty), a remark, a ticked GroupBy or a ticked Select. An empty grid or an
    ''' exception gives False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For nRow As Integer = 0 To .Rows.Count - 1
                        With .Rows(nRow)
                            If (IsDBStrNull(.Cells("NCI").Value) <> "" And .Cells("DefaultNCI").Value = False) Or IsDBStrNull(.Cells("Remark").Value) <> "" Or .Cells("GroupBy").Value = True Or .Cells("Select").Value = True Then
                                gf_ValidateCopy = True
                                Exit For
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gf_ValidateCopy = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved batch default into the header controls and the grid. With bIsValidatedData it
    ''' only reports whether the batch exists and leaves the controls and grid untouched. A failure
    ''' is shown in a message.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry,
                                      ByRef cboBatch As DrateTix.FMerge_LookUp,
                                      ByRef chkAll As CheckBox,
                                      ByRef txtDefaultAggregate As DrateTix.FMerge_TextBox,
                                      ByRef txtDefaultRemark As DrateTix.FMerge_TextBox, ByRef cboMIBS As DrateTix.FMerge_LookUp,
                                      ByRef cboMIPL As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                      ByRef sFormName As String,
                                      Optional ByRef bBatchValidate As Boolean = False,
                                      Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean
        ' The procedure returns one row per saved setup in the batch, with the batch header fields
        ' repeated on each row, so the header is read from row 0.
        Try
            Dim dstResults As DataSet
            Dim paramGroupId As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramDescription As New SqlParameter("@BatchDescription", SqlDbType.NVarChar, 255)
            Dim paramFormName As New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            Dim sProcedureName As String = "Finproc_Trx_InvTranSetup_BatchDefaultSelect"
            Dim dtbResults As DataTable
            paramGroupId.Value = GroupId
            paramDescription.Value = cboBatch.Text
            paramFormName.Value = sFormName
            dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcedureName, paramGroupId, paramDescription, paramFormName)
            If bIsValidatedData = True Then
                If dstResults.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
            ' bBatchValidate is left True when the batch exists and set False when it does not.
            ' The "all" and "show all" boxes are unticked only when it exists, and chkShowAll may
            ' be Nothing.
            If dstResults.Tables(0).Rows.Count > 0 Then
                dtbResults = dstResults.Tables(0)
                If Not chkShowAll Is Nothing Then
                    chkShowAll.Checked = False
                End If

                chkAll.Checked = False
                bBatchValidate = True
            Else
                If bBatchValidate Then
                    bBatchValidate = False
                End If
            End If
            With dgvDetail
                ' The grid must already hold the setups from the first gf_IntializeForm overload.
                ' With an empty grid, or when no batch is found, neither the header controls nor
                ' the rows change.
                If .Rows.Count > 0 Then

                    If dstResults.Tables(0).Rows.Count > 0 Then
                        cboBatch.Text = dstResults.Tables(0).Rows(0).Item("BatchDescription").ToString
                        txtDefaultAggregate.Text = dstResults.Tables(0).Rows(0).Item("DefaultAggregateCode").ToString
                        txtDefaultRemark.Text = dstResults.Tables(0).Rows(0).Item("DefaultRemark").ToString
                        cboMIBS.ReturnID(IsDBStrNull(dstResults.Tables(0).Rows(0).Item("MIBSCode")), "Fin_COA_Code")
                        cboMIPL.ReturnID(IsDBStrNull(dstResults.Tables(0).Rows(0).Item("MIPLCode")), "Fin_COA_Code")

                        For index As Integer = 0 To .Rows.Count - 1
                            Dim ResultsArray As DataRow()
                            Dim bDefaultNCI As Boolean

                            ' Rows are matched to saved entries by selling entity and setup code
                            ' through DataTable.Select, and the first match is used. For example,
                            ' selling entity 12 and setup 345 give the filter
                            ' "SellingEntityCode='12' AND Fin_InvTranSetupCode='345'".
                            ResultsArray = dstResults.Tables(0).Select("SellingEntityCode='" & .Rows(index).Cells("SellingEntityCode").Value & "' AND " _
                                                                       & "Fin_InvTranSetupCode='" & .Rows(index).Cells("Fin_InvTranSetupCode").Value & "'")
                            If ResultsArray.Length > 0 Then
                                .Rows(index).Cells("Remark").Value = IsDBStrNull(ResultsArray(0).Item("Remark").ToString)
                                .Rows(index).Cells("Select").Value = True
                                bDefaultNCI = ResultsArray(0).Item("DefaultNCI")
                                '**********************
                                If sFormName = "Trx_InvtranAsso_Batch" Then
                                    .Rows(index).Cells("DefaultNCI").Value = bDefaultNCI
                                    .Rows(index).Cells("NCI").Value = ResultsArray(0).Item("NCI")
                                    .Rows(index).Cells("NCI").Value = gf_NumBoxFormatNumber(.Rows(index).Cells("NCI").Value)
                                    .Rows(index).Cells("NCI").ReadOnly = False
                                    .Rows(index).Cells("NCI").Style.BackColor = Color.White
                                Else
                                    If Not bDefaultNCI Then
                                        .Rows(index).Cells("DefaultNCI").Value = False
                                        .Rows(index).Cells("NCI").Value = ResultsArray(0).Item("NCI")
                                        .Rows(index).Cells("NCI").Value = gf_NumBoxFormatNumber(.Rows(index).Cells("NCI").Value)
                                        .Rows(index).Cells("NCI").ReadOnly = False
                                        .Rows(index).Cells("NCI").Style.BackColor = Color.White
                                    Else
                                        .Rows(index).Cells("DefaultNCI").Value = True
                                        .Rows(index).Cells("NCI").ReadOnly = True
                                        .Rows(index).Cells("NCI").Style.BackColor = Color.Beige
                                        ' Recomputes rather than trusting the stored value, since
                                        ' the save stores 0 for default rows. A period must be
                                        ' chosen for Text("Fin_Period_Code") to supply a code.
                                        gf_IntializeDGVDefaultNCIDetail(dgvDetail, index, cboPeriod.Text("Fin_Period_Code"))
                                    End If
                                End If
                                '***********************
                                If ResultsArray(0).Item("GroupBy") = True Then
                                    .Rows(index).Cells("Remark").Value = IsDBStrNull(ResultsArray(0).Item("DefaultRemark").ToString)
                                    .Rows(index).Cells("Remark").ReadOnly = True
                                    .Rows(index).Cells("Remark").Style.BackColor = Color.Beige
                                    .Rows(index).Cells("GroupBy").Value = True
                                Else
                                    .Rows(index).Cells("Remark").Value = IsDBStrNull(ResultsArray(0).Item("Remark").ToString)
                                    .Rows(index).Cells("Remark").ReadOnly = False
                                    .Rows(index).Cells("Remark").Style.BackColor = Color.White
                                    .Rows(index).Cells("GroupBy").Value = False
                                End If
                            Else
                                ' Setups not in the saved batch are cleared, unselected and given
                                ' the default NCI for the period. On the associate form their NCI
                                ' cell stays editable.
                                .Rows(index).Cells("GroupBy").Value = False
                                .Rows(index).Cells("Remark").Value = ""
                                .Rows(index).Cells("Select").Value = False
                                .Rows(index).Cells("Remark").Style.BackColor = Color.White
                                '********************
                                .Rows(index).Cells("DefaultNCI").Value = True
                                gf_IntializeDGVDefaultNCIDetail(dgvDetail, index, cboPeriod.Text("Fin_Period_Code"))
                                If sFormName = "Trx_InvtranAsso_Batch" Then
                                    .Rows(index).Cells("NCI").ReadOnly = False
                                    .Rows(index).Cells("NCI").Style.BackColor = Color.White
                                Else
                                    .Rows(index).Cells("NCI").ReadOnly = True
                                    .Rows(index).Cells("NCI").Style.BackColor = Color.Beige
                                End If
                                '********************

                            End If
                        Next
                    End If
                End If
            End With
            ' Once a batch is loaded, unselected rows are hidden, so the grid shows only the
            ' batch's setups.
            If dstResults.Tables(0).Rows.Count > 0 Then
                With dgvDetail
                    For index As Integer = 0 To .RowCount - 1
                        If .Rows(index).Cells("Select").Value = False Then
                            .Rows(index).Visible = False
                        Else
                            .Rows(index).Visible = True
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves or deletes a named batch default by replacement. Every row for the group, name and
    ''' form is deleted, and then, unless bDelete is set, one row is inserted per selected grid row.
    ''' Audit entries, the delete and the inserts share one transaction, so any failure leaves the
    ''' previous batch in place.
    ''' </summary>
    Public Function gf_SaveRecordDefault(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp,
                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef txtDefaultAggregate As DrateTix.FMerge_TextBox,
                                         ByRef txtDefaultRemark As DrateTix.FMerge_TextBox, ByRef cboMIBS As DrateTix.FMerge_LookUp,
                                         ByRef cboMIPL As DrateTix.FMerge_LookUp, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Try
            Dim strSPName As String
            Dim parmGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim parmBatchDescription As New SqlParameter("@BatchDescription", SqlDbType.NVarChar, 250)
            Dim parmDefaultAggCode As New SqlParameter("@DefaultAggregateCode", SqlDbType.NVarChar)
            Dim parmDefaultRemark As New SqlParameter("@DefaultRemark", SqlDbType.NVarChar, 500)
            Dim parmSellingEntityCode As New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            Dim parmFin_InvTranSetupCode As New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            Dim parmRemark As New SqlParameter("@Remark", SqlDbType.NVarChar, 500)
            Dim parmGroupBy As New SqlParameter("@GroupBy", SqlDbType.Bit)
            Dim parmNCI As New SqlParameter("@NCI", SqlDbType.Decimal)
            Dim parmMIBSCode As New SqlParameter("@MIBSCode", SqlDbType.Int)
            Dim parmMIPLCode As New SqlParameter("@MIPLCode", SqlDbType.Int)
            Dim parmDefaultNCI As New SqlParameter("@DefaultNCI", SqlDbType.Bit)
            Dim parmFormName As New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            strSPName = "Finproc_Trx_InvTranSetup_BatchDefaultDelete"

            ' The transaction starts before the audit insert, so an audit entry is rolled back
            ' together with a failed delete or insert.
            gf_BeginTrans()
            parmGroupId.Value = GroupId
            parmBatchDescription.Value = cboBatch.Text
            parmFormName.Value = sFormName

            If bDelete = True Then
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", parmBatchDescription.Value, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' The delete runs for both saving and deleting, so saving under an existing name
            ' overwrites that batch rather than adding to it.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, parmGroupId, parmBatchDescription, parmFormName)

            If bDelete = False Then
                ' added audit trail code
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", parmBatchDescription.Value, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
                ' end of added code
                strSPName = "Finproc_Trx_InvTranSetup_BatchDefaultInsert"
                parmBatchDescription.Value = cboBatch.Text
                parmDefaultAggCode.Value = txtDefaultAggregate.Text
                parmDefaultRemark.Value = txtDefaultRemark.Text
                parmMIBSCode.Value = cboMIBS.Text("Fin_COA_Code")
                parmMIPLCode.Value = cboMIPL.Text("Fin_COA_Code")

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For nRow As Integer = 0 To .Rows.Count - 1
                            If .Rows(nRow).Cells("Select").Value = True Then
                                parmSellingEntityCode.Value = .Rows(nRow).Cells("SellingEntityCode").Value
                                parmFin_InvTranSetupCode.Value = .Rows(nRow).Cells("Fin_InvTranSetupCode").Value
                                ' Default rows store NCI 0 because gf_RetrieveRecord recomputes
                                ' them on load. Grouped rows store an empty remark because the
                                ' load shows the batch DefaultRemark instead.
                                parmDefaultNCI.Value = CBool(.Rows(nRow).Cells("DefaultNCI").Value)
                                If parmDefaultNCI.Value = True Then
                                    parmNCI.Value = 0
                                Else
                                    parmNCI.Value = IsDBNumberNull(.Rows(nRow).Cells("NCI").Value)
                                End If

                                If .Rows(nRow).Cells("GroupBy").Value = True Then
                                    parmGroupBy.Value = True
                                    parmRemark.Value = ""
                                Else
                                    parmGroupBy.Value = False
                                    parmRemark.Value = IsDBStrNull(.Rows(nRow).Cells("Remark").Value)
                                End If
                                ' The header parameters keep their values across rows, and only
                                ' the row-level parameters are reassigned before each insert.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, parmGroupId, parmBatchDescription, parmDefaultAggCode,
                                                          parmDefaultRemark, parmSellingEntityCode, parmFin_InvTranSetupCode, parmRemark, parmGroupBy,
                                                          parmNCI, parmMIBSCode, parmMIPLCode, parmDefaultNCI, parmFormName)
                            End If
                        Next
                    End If
                End With
            End If


            ' Commits only after every selected row is inserted. A failed row raises an exception,
            ' which rolls back the whole batch below.
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when the group already has at least one row under this batch name and form, and 0
    ''' otherwise. It also returns 0 when no table or row comes back, or on any exception.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Integer
        Try
            Dim dstResults As New DataSet
            Dim sDescription As String
            Dim nBatch As Integer = 0
            Dim sSQLQuerry As String

            ' The name is read from the lookup's text, the same value the save and load methods
            ' send.
            sDescription = cboBatch.Text

            sSQLQuerry = "SELECT COUNT(*) AS NoOfBatch FROM Trx_InvTranSetup_BatchDefault WITH (NOLOCK) WHERE GroupCode = @GroupCode AND " _
                & "BatchDescription = @BatchDescription AND " _
                & "      FormName = @FormName"
            dstResults = gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQLQuerry,
                                                          lf_TextParameter("@GroupCode", GroupId),
                                                          lf_TextParameter("@BatchDescription", sDescription),
                                                          lf_TextParameter("@FormName", sFormName))

            If dstResults.Tables.Count > 0 Then
                With dstResults
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            nBatch = .Rows(0).Item("NoOfBatch")
                            If nBatch > 0 Then
                                Return 1
                            Else
                                Return 0
                            End If
                        End If
                    End With
                End With
            End If

        Catch ex As Exception
            Return 0
        End Try
    End Function
    Public Function gf_BatchProcess(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef iRow As Integer) As Boolean
        Try
            'Use for Movement_InvTransSetup_AmortizedSchedule_Process SP
            '1)      Validate All Setup - Not Create - Create All
            '2)      Amortization
            '3)      Forex Amortization
            gf_BatchProcess = True
            Dim dstReturn As DataSet = New DataSet
            Dim strSPName As String = "Movement_InvTransSetup_AmortizedSchedule_Process"
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramFinInvTranSetupCode As New SqlParameter("@FinInvTranSetupCode", SqlDbType.Int)
            Dim paramFinEditPeriodCode As New SqlParameter("@FinEditPeriodCode", SqlDbType.Int)
            Dim paramSave As New SqlParameter("@IsSaveRecord", SqlDbType.Bit)
            paramGroupCode.Value = GroupId
            paramFinInvTranSetupCode.Value = dgvDetail.Rows(iRow).Cells("Fin_InvTranSetupCode").Value
            paramFinEditPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paramSave.Value = True
            dstReturn = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, paramGroupCode, paramFinInvTranSetupCode, paramFinEditPeriodCode, paramSave)

            Exit Function
        Catch ex As Exception
            gf_BatchProcess = False
        End Try
    End Function
    ''' <summary>
    ''' Looks up an earlier journal for the chosen group, entity, date, aggregate code and period.
    ''' It returns its code and number through the ByRef arguments, taken from the first row only.
    ''' Unless CheckBatch is set, the user confirms, and any answer other than Yes clears both
    ''' values, so the caller sees empty codes. The result is True unless an exception occurs.
    ''' </summary>
    Public Function gf_ReversePrevJournal_SupportSchedule(ByRef cboGroup As DrateTix.FMerge_LookUp,
                                       ByRef cboEntity As DrateTix.FMerge_LookUp,
                                ByRef dtpDate As FMergeControl.FMerge_DatePicker, ByRef sAggregateCode As String,
                                       ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                       Optional ByRef W_Type As String = "", Optional ByRef sJournalNo As String = "",
                                       Optional ByRef CheckBatch As Boolean = False, Optional ByRef sFinJournalCode As String = "") As Boolean
        Try
            gf_ReversePrevJournal_SupportSchedule = True
            Dim ds As DataSet
            Dim result As DialogResult
            Dim sCheck As String = "0"
            Dim nJournalCount As Integer = 0
            Dim strSPName As String = "Movement_BatchReserve_Validation"
            Dim SGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim SSubGroup As New SqlParameter("@SubGroupCode", SqlDbType.Int)
            Dim SEntity As New SqlParameter("@AggregateEntityCode", SqlDbType.Int)
            Dim SDate As New SqlParameter("@Date", SqlDbType.DateTime)
            Dim SPeriod As New SqlParameter("@@FinPeriodCode", SqlDbType.Int)
            Dim sAggregateCodeControl As New SqlParameter("@AggregateCode", SqlDbType.NVarChar)
            Dim SW_Type As New SqlParameter("@WType", SqlDbType.NVarChar)
            Dim SType As New SqlParameter("@Type", SqlDbType.Int)
            Dim sIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            SGroupCode.Value = GroupId
            SSubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
            SEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            SDate.Value = dtpDate.Value
            sAggregateCodeControl.Value = sAggregateCode
            SW_Type.Value = W_Type
            ' Type 1 and IsGroup True are fixed for this screen and are not taken from any
            ' control.
            SType.Value = 1
            SPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            sIsGroup.Value = True
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, SGroupCode, SSubGroup, SEntity, SDate, sAggregateCodeControl, SW_Type, SPeriod, SType, sIsGroup)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            nJournalCount = 1
                            sFinJournalCode = IsDBStrNull(.Rows(0)("Fin_JournalCode"))
                            sJournalNo = IsDBStrNull(.Rows(0)("JournalNo"))
                        End If
                    End With
                End If
            End With

            If nJournalCount > 0 Then
                If Not CheckBatch Then
                    result = gclsError.gf_ErrorHandler("ReversePrevJournal", MessageBoxButtons.YesNo, MessageBoxIcon.Information, False)

                    ' With CheckBatch set the prompt is skipped and the found journal is kept
                    ' without asking.
                    If Not result = Windows.Forms.DialogResult.Yes Then
                        sFinJournalCode = ""
                        sJournalNo = ""
                    End If
                End If
            End If

        Catch ex As Exception
            gf_ReversePrevJournal_SupportSchedule = False
        End Try
    End Function
    ''' <summary>
    ''' Runs the journal generation procedure for the given setup and NCI strings and appends one
    ''' row per returned line to dgvResult. Cells 0 to 8 are filled by index, and the totals read
    ''' the columns named Debit and Credit. The grid is not cleared here, so the totals cover every
    ''' row it already holds as well as the new ones.
    ''' </summary>
    Public Function gf_RetrieveBatchData(ByRef dgvResult As DrateTix.FMerge_DataGridViewEntry, ByRef sInventoryCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                         ByRef sNCIPercenatage As String, ByRef cboMIBS As DrateTix.FMerge_LookUp, ByRef cboMIPL As DrateTix.FMerge_LookUp,
                                         ByRef txtTotalCredit As DrateTix.FMerge_TextBox, ByRef txtTotalDebit As DrateTix.FMerge_TextBox) As Boolean
        Try
            gf_RetrieveBatchData = True
            Dim dstReturn As DataSet
            Dim strSPName As String = "Movement_InvTransSetup_AmortizedSchedule_Process_GenerateJournal"
            Dim paramGroupCode As New SqlParameter("@Group_Code", SqlDbType.Int)
            Dim paramFinInvTranSetupCode As New SqlParameter("@FinInvTranSetupCode", SqlDbType.NVarChar, 2000)
            Dim paramFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim paramNCIPercentage As New SqlParameter("@NCIPercentage", SqlDbType.NVarChar, 4000)
            Dim paramMIBSCode As New SqlParameter("@Fin_MIBS_Code", SqlDbType.Int)
            Dim paramMIPLCode As New SqlParameter("@Fin_MIPL_Code", SqlDbType.Int)
            Dim dtgdetail As DataGridViewRow

            paramGroupCode.Value = GroupId
            paramFinInvTranSetupCode.Value = sInventoryCode
            paramFinPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            paramNCIPercentage.Value = sNCIPercenatage
            paramMIBSCode.Value = cboMIBS.Text("Fin_COA_Code")
            paramMIPLCode.Value = cboMIPL.Text("Fin_COA_Code")
            dstReturn = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, paramGroupCode, paramFinInvTranSetupCode, paramFinPeriodCode, paramNCIPercentage, paramMIBSCode, paramMIPLCode)
            With dstReturn
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For nRow As Integer = 0 To .Rows.Count - 1
                                dgvResult.Rows.Add(1)
                                dtgdetail = dgvResult.Rows(dgvResult.RowCount - 1)
                                dtgdetail.Cells(0).Value = .Rows(nRow).Item("COA_Code")
                                dtgdetail.Cells(0).Tag = .Rows(nRow).Item("Fin_COA_Code")
                                dtgdetail.Cells(1).Value = .Rows(nRow).Item("Description")
                                dtgdetail.Cells(1).Tag = .Rows(nRow).Item("Fin_COA_Code")
                                ' FormatNumber with True passes -1 digits, the regional default,
                                ' and with False passes 0 digits. Debit and credit are formatted,
                                ' parsed back, rounded to whole units and formatted again, so
                                ' 1234.56 is shown as 1235 with the regional decimals. The forex
                                ' amounts are rounded the same way but shown with no decimals, and
                                ' the forex rate is not rounded.
                                dtgdetail.Cells(2).Value = FormatNumber(.Rows(nRow).Item("Debit"), True)
                                dtgdetail.Cells(2).Value = FormatNumber(Math.Round(CDbl(dtgdetail.Cells(2).Value), 0), True)
                                dtgdetail.Cells(3).Value = FormatNumber(.Rows(nRow).Item("Credit"), True)
                                dtgdetail.Cells(3).Value = FormatNumber(Math.Round(CDbl(dtgdetail.Cells(3).Value), 0), True)
                                dtgdetail.Cells(4).Value = FormatNumber(.Rows(nRow).Item("Forex_Rate"), True)
                                dtgdetail.Cells(5).Value = FormatNumber(.Rows(nRow).Item("Forex_Debit"), True)
                                dtgdetail.Cells(5).Value = FormatNumber(Math.Round(CDbl(dtgdetail.Cells(5).Value), 0), False)
                                dtgdetail.Cells(6).Value = FormatNumber(.Rows(nRow).Item("Forex_Credit"), True)
                                dtgdetail.Cells(6).Value = FormatNumber(Math.Round(CDbl(dtgdetail.Cells(6).Value), 0), False)
                                dtgdetail.Cells(7).Value = ""
                                dtgdetail.Cells(7).Tag = ""
                                dtgdetail.Cells(8).Value = ""
                                dtgdetail.Cells(8).Tag = ""
                            Next
                            ' The totals restart from 0 and are summed from the grid cells, then
                            ' shown with no decimals.
                            txtTotalDebit.Text = 0
                            txtTotalCredit.Text = 0
                            For iRow As Integer = 0 To dgvResult.RowCount - 1
                                txtTotalDebit.Text = CDbl(txtTotalDebit.Text) + CDbl(dgvResult.Rows(iRow).Cells("Debit").Value)
                                txtTotalCredit.Text = CDbl(txtTotalCredit.Text) + CDbl(dgvResult.Rows(iRow).Cells("Credit").Value)
                            Next
                            txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, False)
                            txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, False)
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveBatchData = False
        End Try
    End Function
    ''' <summary>
    ''' Builds the NCI lookup for a clicked NCI cell; clicks in other columns do nothing. The
    ''' percentage is 100 minus ImmediateHolding when the holding is positive, so a holding of 80
    ''' gives (1 - 0.8) * 100 = 20. A null or zero holding gives 0, and a negative one is passed
    ''' through unchanged.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry,
                                       ByRef iClickColumn As Integer, ByRef iClickRow As Integer)
        Try
            Dim sDisplayMember As String
            Dim sSQLQ As String
            Dim sWhere As String
            With dgDetailEntry
                If .Columns(iClickColumn).Name = "NCI" Then
                    ' A row whose selling entity code is 0 gets a query for entity code 0 instead
                    ' of its own entity.
                    If .Item(.Columns("SellingEntityCode").Index, iClickRow).Value <> 0 Then
                        'Fin Percentage
                        sSQLQ = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code, " _
                                & "       CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100" _
                                & "        ELSE ISNULL(ImmediateHolding, 0) END AS Percentage" _
                                & " FROM M_Entity_Main WITH (NOLOCK) "
                        sWhere = "WHERE Group_Code = '" & GroupId & "' AND " _
                               & "      Fin_Entity_Main_Code = '" & .Item(.Columns("SellingEntityCode").Index, iClickRow).Value & "' "
                        sDisplayMember = "Percentage"
                    Else
                        sSQLQ = "SELECT Fin_Entity_Main_Code as Fin_Percentage_Code," _
                                & "CASE WHEN ISNULL(ImmediateHolding, 0) > 0 THEN (1 - (ISNULL(ImmediateHolding, 0) / 100)) * 100" _
                                & " ELSE ISNULL(ImmediateHolding, 0) END AS Percentage" _
                                & " FROM M_Entity_Main WITH (NOLOCK) "
                        sWhere = "WHERE Group_Code = '" & GroupId & "' AND Fin_Entity_Main_Code = 0"
                        sDisplayMember = "Percentage"
                    End If
                    ' The column Tag ("Fin_Percentage_Code") names the key field that the lookup
                    ' returns for the cell.
                    .AddLookupData(.Columns(iClickColumn).Tag, strConnection, sSQLQ, sWhere, sDisplayMember, "", "", "", False)
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the supporting schedule report procedure with the caller's setup, NCI and group-by
    ''' strings plus the chosen period and accounts, and shows the rendered report. Nothing is shown
    ''' when the procedure returns no table, and errors go to the error handler.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboPeriod As DrateTix.FMerge_LookUp,
                                ByRef cboMIBS As DrateTix.FMerge_LookUp, ByRef cboMIPL As DrateTix.FMerge_LookUp, ByRef sInventoryCode As String,
                                 ByRef sNCIPercentage As String, ByRef sGroupBy As String)
        Try
            Dim dstReturn As DataSet
            Dim strSPName As String
            Dim paramGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paramPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim paramMIBSCode As New SqlParameter("@Fin_MIBS_Code", SqlDbType.Int)
            Dim paramMIPLCode As New SqlParameter("@Fin_MIPL_Code", SqlDbType.Int)
            Dim paramSetupCode As New SqlParameter("@SetupCode", SqlDbType.NVarChar, 4000)
            Dim paramNCIPercentage As New SqlParameter("@NCIPercentage", SqlDbType.NVarChar, 4000)
            Dim paramGroupBy As New SqlParameter("@GroupBY", SqlDbType.NVarChar, 4000)
            Dim sPeriodCode As String
            Dim sTitle As String
            Dim sReportName As String
            Dim sDataset As String
            Dim sReportHeader As String
            strSPName = "Finproc_Rpt_InvTranSetup_Report"
            sTitle = "Advance Interco Elimination (Inv/PPE to PPE) Supporting Schedule Report"
            sDataset = "DS_Temp_Rpt_QuanliyingSummary"
            sReportName = "Rpt_InvTran_SupportSchedule.rdlc"
            sPeriodCode = cboPeriod.Text("Fin_Period_Code")
            ' The header joins the PLReportMonthly resource text with the period's EndDate,
            ' formatted as the day, full month name and four-digit year.
            sReportHeader = FMergeBusiness.clsError.resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(sPeriodCode, "EndDate")), "dd MMMM yyyy")
            paramGroupCode.Value = GroupId
            paramPeriodCode.Value = sPeriodCode
            paramMIBSCode.Value = cboMIBS.Text("Fin_COA_Code")
            paramMIPLCode.Value = cboMIPL.Text("Fin_COA_Code")
            paramSetupCode.Value = sInventoryCode
            paramNCIPercentage.Value = sNCIPercentage
            paramGroupBy.Value = sGroupBy
            dstReturn = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSPName, paramGroupCode, paramPeriodCode, paramMIBSCode, paramMIPLCode, paramSetupCode, paramNCIPercentage, paramGroupBy)

            If dstReturn.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, dstReturn, sTitle, sDataset, sReportName, GroupName, sReportHeader))
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the NCI percentage of one setup for the chosen period. Returns True unless the
    ''' procedure call raises an exception.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinInvTranSetupCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef numNCIPercenatage As Double) As Boolean
        Try
            gf_SaveRecord = True
            Dim strSPName As String = "Finproc_Trx_InvTran_Monthly_NCIInsert"
            Dim parmInvTranSetupCode As New SqlParameter("@Fin_InvTranSetupCode", SqlDbType.Int)
            Dim parmPeriodCode As New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Dim parmNCI As New SqlParameter("@NCIPercentage", SqlDbType.Float)
            parmInvTranSetupCode.Value = sFinInvTranSetupCode
            parmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            parmNCI.Value = numNCIPercenatage
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSPName, parmInvTranSetupCode, parmPeriodCode, parmNCI)
        Catch ex As Exception
            gf_SaveRecord = False
        End Try
    End Function
    ''' <summary>
    ''' Checks the user group's save right on "AdvInterCoTrans" by default, or its delete right when
    ''' blnIsSave is False. Any exception is reported and counts as no right.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(Optional ByRef blnIsSave As Boolean = True) As Boolean
        Try
            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("AdvInterCoTrans", UserGroupId)
            Else
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("AdvInterCoTrans", UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's process right on "AdvInterCoTrans"; any exception is reported and
    ''' counts as no right.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = gf_ValidateAllowProcessForm("AdvInterCoTrans", UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

End Class
