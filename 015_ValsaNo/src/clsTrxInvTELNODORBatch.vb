' Backs a batch screen for TELNODOR setups: it lists the group's setups in a grid, reloads a saved
' batch into that grid, checks selected rows against the chosen period, saves the batch, and runs
' the schedule, journal, report and monthly NCI stored procedures. The grid built by the first
' gf_IntializeForm overload is read by column name elsewhere (Select, Remark, NCI, DefaultNCI,
' GroupBy, Fin_InvTELNODORSetupCode, SellingEntityCode), so it must be built before retrieve,
' validate, save or batch processing. The form name decides which setups are listed and how NCI
' cells behave. A batch is keyed by group, batch description and form name, and saving deletes and
' rewrites the whole batch inside one transaction.
Option Explicit On
Imports DrateTix.FMerge_DataGridViewEntry
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsError
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports DrateTix.clsExtend
Imports MelbeTor
''' <summary>
''' Real work is done by the Overloads members and extra public functions, which take the form's
''' controls ByRef and fill or read them directly rather than returning data.
''' </summary>
Public Class clsTrxInvTELNODORBatch
    Inherits FMergeBusiness.clsData
    ''' <summary>
    ''' Set from TransactionYearType by the control-setup overload of gf_IntializeForm and shown in
    ''' the period label.
    ''' </summary>
    Public pgTransactionYearType As String
    ''' <summary>
    ''' Used only by gf_ProcessReport to look up the end date of the chosen period for the report
    ''' heading.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod


    ''' <summary>
    ''' Report helper that gf_ProcessReport hands the retrieved data set to.
    ''' </summary>
    Dim gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' Used by gf_RetrieveRecord to fill a row's NCI from the default for the chosen period
    ''' whenever that row's DefaultNCI is on.
    ''' </summary>
    Dim pclsTrxInvtranSetupBatch As New clsTrxInvtranSetupBatch

#Region "Polymorphism Implementation"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Returns Nothing; loading a saved batch goes through the gf_RetrieveRecord overload further
    ''' down.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function


    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Populate the GridView from the M_InvTELNODORSetup_Main table
    '************************************************************************
#End Region
    ''' <summary>
    ''' Rebuilds the grid from scratch: bound columns come from the setup query, then seven unbound
    ''' input and status columns are appended. On success it returns True; if anything throws, the
    ''' error handler runs and, since no value is assigned, the function returns False.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sFormName As String) As Boolean
        Try

            Dim dsDetails As DataSet
            Dim strSQL As String
            Dim sIsAssociate As String

            ' Only the exact form name "Trx_InvTELNODOR_Batch" lists setups with IsAssociate = 0;
            ' every other form name, including "Trx_InvTELNODOR_AssoBatch", lists IsAssociate = 1.
            If sFormName = "Trx_InvTELNODOR_Batch" Then
                sIsAssociate = "0"
            Else
                sIsAssociate = "1"
            End If

            ' The derived table labels a setup 'Master' with sort key 0 when
            ' Fin_LinkInvTELNODORSetupCode is null or 0, otherwise 'Linked' with key 1, so masters
            ' sort first, then by selling entity name and code. Both inner joins drop setups whose
            ' selling or buying entity is missing from the same group. The left join keeps setups
            ' without an investing company: a null InvestingCo becomes 0 and leaves InvetingCoDesc
            ' null.
            strSQL = "SELECT GroupCode, InvestingCo, D.Description AS InvetingCoDesc, SellingEntityCode, B.Description AS SellingEntity, " & _
                     "       Fin_InvTELNODORSetupCode, Code, A.Description AS Item, BuyingEntityCode, C.Description AS BuyingEntity, " & _
                     "       LinkSetupTypeDesc" & _
                     " FROM " & _
                     "      (SELECT Fin_InvTELNODORSetupCode, GroupCode, InvestingCo, SellingEntityCode, BuyingEntityCode, Code, Description, " & _
                     "              CASE WHEN ISNULL(Fin_LinkInvTELNODORSetupCode,0) = 0 THEN 0 ELSE 1 END AS LinkSetupType, " & _
                     "              CASE WHEN ISNULL(Fin_LinkInvTELNODORSetupCode,0) = 0 THEN 'Master' ELSE 'Linked' END AS LinkSetupTypeDesc, " & _
                     "              IsAssociate" & _
                     "        FROM M_InvTELNODORSetup_Main WITH (NOLOCK)) A " & _
                     "      INNER JOIN M_Entity_Main B WITH (NOLOCK) ON B.Fin_Entity_Main_Code = A.SellingEntityCode AND B.Group_Code = A.GroupCode" & _
                     "       INNER JOIN M_Entity_Main C WITH (NOLOCK) ON C.Fin_Entity_Main_Code = A.BuyingEntityCode AND C.Group_Code = A.GroupCode" & _
                     "       LEFT JOIN M_Entity_Main D WITH (NOLOCK) ON " & _
                     "      D.Fin_Entity_Main_Code = ISNULL(A.InvestingCo, 0) AND D.Group_Code = A.GroupCode" & _
                     " WHERE A.GroupCode = '" & GroupId & "' AND IsAssociate = " & sIsAssociate & _
                     " ORDER BY LinkSetupType, B.Description, Code"

            dsDetails = gf_ExecuteDataset(strSQL)

            ' Clearing first stops a second call from keeping the earlier unbound columns. The
            ' query returns exactly 11 columns (indexes 0 to 10), which is why the inserts below
            ' start at index 11 and end up after all the bound ones.
            dgvDetails.Columns.Clear()
            With dgvDetails
                .DataSource = dsDetails.Tables(0)
                .Refresh()
                ' These key columns stay hidden but must not be removed, because retrieve, save
                ' and batch processing read Fin_InvTELNODORSetupCode and SellingEntityCode from
                ' them by name.
                .Columns("Fin_InvTELNODORSetupCode").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Code").Visible = False
                .Columns("InvestingCo").Visible = False
                .Columns("SellingEntityCode").Visible = False
                .Columns("BuyingEntityCode").Visible = False
                .Columns("BuyingEntity").Visible = False
                ' "InvetingCoDesc" must match the alias spelled that way in the query above, or
                ' the lookup by name fails.
                .Columns("InvetingCoDesc").HeaderText = "Group"
                .Columns("InvetingCoDesc").ReadOnly = True
                .Columns("Item").HeaderText = "Trans Desc/ Aggregate Code 2"
                .Columns("Item").ReadOnly = True
                .Columns("SellingEntity").HeaderText = "Selling Entity"
                .Columns("SellingEntity").ReadOnly = True
                .Columns("LinkSetupTypeDesc").HeaderText = "Trans Type"
                .Columns("LinkSetupTypeDesc").Width = 120
                .Columns("LinkSetupTypeDesc").ReadOnly = True


                ' Named "NCI" because retrieve and save address this cell by that name; the header
                ' text is only for display.
                .Columns.Insert(11, New LookupColumn)
                .Columns(11).HeaderText = "NCI's %"
                .Columns(11).Tag = "Fin_Percentage_Code"
                .Columns(11).Name = "NCI"

                ' DefaultNCI says whether a row uses the default NCI for the period instead of a
                ' value typed into the row. It is hidden on the associate form, where NCI is
                ' always typed in.
                .Columns.Insert(12, New DataGridViewCheckBoxColumn)
                .Columns(12).HeaderText = "Default NCI's %"
                .Columns(12).Name = "DefaultNCI"
                .Columns(12).ReadOnly = False

                If sFormName = "Trx_InvTELNODOR_AssoBatch" Then
                    .Columns(12).Visible = False
                End If

                .Columns.Insert(13, New DataGridViewTextBoxColumn)
                .Columns(13).HeaderText = "Remark"
                .Columns(13).Name = "Remark"
                .Columns(13).ReadOnly = False

                ' Progress and Status are read-only and nothing in this class fills them.
                .Columns.Insert(14, New ProgressColumn)
                .Columns(14).HeaderText = "Progress"
                .Columns(14).Name = "Progress"
                .Columns(14).ReadOnly = True

                .Columns.Insert(15, New FMerge_TextBox)
                .Columns(15).HeaderText = "Status"
                .Columns(15).Name = "Status"
                .Columns(15).ReadOnly = True

                ' When GroupBy is ticked, save stores an empty row remark and retrieve shows the
                ' batch's DefaultRemark in its place, locked.
                .Columns.Insert(16, New DataGridViewCheckBoxColumn)
                .Columns(16).HeaderText = "Group By"
                .Columns(16).Name = "GroupBy"
                .Columns(16).ReadOnly = False

                ' Select drives everything downstream: only selected rows are validated and saved,
                ' and after a batch is loaded only selected rows stay visible.
                .Columns.Insert(17, New DataGridViewCheckBoxColumn)
                .Columns(17).HeaderText = "Select"
                .Columns(17).Name = "Select"
                .Columns(17).ReadOnly = False

                .Columns("NCI").Width = 70
                .Columns("DefaultNCI").Width = 45
                .Columns("Remark").Width = 100
                .Columns("Progress").Width = 60
                .Columns("Status").Width = 100
                .Columns("GroupBy").Width = 50
                .Columns("Select").Width = 50

            End With
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Function
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Set up the batch, period and account lookups
    '************************************************************************
#End Region
    ''' <summary>
    ''' Configures the batch, account and period lookups and shows the transaction year type. The
    ''' lookups receive a query and a separate WHERE clause rather than data, so the rows they list
    ''' depend on GroupId and the form name at the moment this runs.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef lblPeriod As Label, ByRef cboMIBS As DrateTix.FMerge_LookUp, _
                                     ByRef cboMIPL As DrateTix.FMerge_LookUp, _
                                     ByRef sFormName As String) As Boolean

        Try
            With cboBatch
                .ConnectionString = strConnection
                ' DISTINCT collapses repeated descriptions so each saved batch appears once. The
                ' WHERE clause ties the list to this group and form, the same key save and delete
                ' use.
                .SetQuerry = "SELECT DISTINCT BatchDescription AS Description FROM Trx_InvTELNODOR_Batch_Main WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & GroupId & "' AND FormName = '" & sFormName & "'"
                .ReturnValue = "Description"
            End With

            With cboMIPL
                .ConnectionString = strConnection
                ' Lists level-four accounts by joining up through levels three and two to level
                ' one. This lookup and cboMIBS differ only in the level-one code in their WHERE
                ' clause. Other methods read the chosen account's Fin_COA_Code from them.
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour " &
                            "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " &
                            "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " &
                            "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " &
                            "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " &
                            "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " &
                            "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"

                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '97'"   'gc_Fin_PrePMIPL

                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            With cboMIBS
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description FROM M_COA_LevelFour " &
                                                   "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " &
                                           "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " &
                                           "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " &
                                           "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " &
                                           "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " &
                                           "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
                .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & GroupId & "' AND COA_LevelOne_Code = '59'"   'gc_Fin_AccrualsMIBS
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_COA_LevelFour"
            End With

            ' The field is filled before the period lookup and then copied into the label, so the
            ' label shows the current TransactionYearType.
            pgTransactionYearType = TransactionYearType
            ' Fills the period lookup that validate, retrieve, the journal, the report and the NCI
            ' save read Fin_Period_Code from.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblPeriod.Text = pgTransactionYearType
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Validate the selected GridView rows against the M_InvTELNODORSetup_Main table
    '************************************************************************
#End Region
    ''' <summary>
    ''' Checks each selected row by looking for its setup with a Fin_Period_Code at or before the
    ''' chosen period. A row with no match gets an error on its Select cell and the result becomes
    ''' False, but the loop keeps going so every failing row is marked. Example: chosen period code
    ''' 12 and the setup's only period code 14 gives no row, so that row is flagged. Unselected rows
    ''' are never checked, and any exception makes the result False.
    ''' </summary>
    Public Function gf_ProcessValidate(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sType As String) As Boolean
        Try
            gf_ProcessValidate = True

            Dim i As Integer
            Dim strSQL As String = ""
            Dim dsValidate As New DataSet
            Dim blnValid As Boolean
            Dim strErrMsg As String

            With dgvDetails
                blnValid = True
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows whose Select value is not true are skipped and get no query.
                        If .Rows(i).Cells("Select").Value Then
                            blnValid = True
                            If blnValid = True Then

                                strSQL = "SELECT * FROM M_InvTELNODORSetup_Main WITH (NOLOCK) WHERE Fin_InvTELNODORSetupCode = '" & (IsDBStrNull(.Rows(i).Cells("Fin_InvTELNODORSetupCode").Value)) & "' AND " & _
                                         "      Fin_Period_Code <= '" & cboPeriod.Text("Fin_Period_Code") & "'"
                                ' Frees the previous row's data set before replacing it, so only
                                ' one is held at a time.
                                dsValidate.Dispose()
                                dsValidate = gf_ExecuteDataset(strSQL)
                                If dsValidate.Tables.Count > 0 Then
                                    If dsValidate.Tables(0).Rows.Count = 0 Then
                                        strErrMsg = ""
                                        ' Any sType other than "Generate" gets the
                                        ' TransactionNotYetCreated message; "Generate" gets the
                                        ' report wording.
                                        If sType <> "Generate" Then
                                            strErrMsg = resourcesError.GetString("TransactionNotYetCreated")
                                        Else
                                            strErrMsg = resourcesError.GetString("TransactionNotYetCreatedReport")
                                        End If
                                        .Rows(i).Cells("Select").ErrorText = strErrMsg
                                        blnValid = False
                                        gf_ProcessValidate = False
                                    End If
                                End If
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

#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Retrieve the saved batch & populate the GridView
    '************************************************************************
#End Region
    ''' <summary>
    ''' Loads a saved batch by its group, the description in cboBatch and the form name. When
    ''' bIsValidatedData is True it only reports whether the batch has rows and changes nothing.
    ''' Otherwise, if the batch exists, it fills the header controls, matches each grid row to a
    ''' saved detail row and hides unmatched rows. bBatchValidate is passed back to the caller: True
    ''' when the batch exists, False when it does not. If the batch is empty, grid rows keep their
    ''' current values.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                      ByRef chkAll As CheckBox, _
                                      ByRef txtDefaultAggregate As DrateTix.FMerge_TextBox, _
                                      ByRef txtDefaultRemark As DrateTix.FMerge_TextBox, _
                                      ByRef cboMIBS As DrateTix.FMerge_LookUp, _
                                      ByRef cboMIPL As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef sFormName As String, _
                                      Optional ByRef bBatchValidate As Boolean = False, _
                                      Optional ByRef chkShowAll As CheckBox = Nothing, _
                                      Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim ds As DataSet
        Dim dt As DataTable
        Dim Param9 As SqlParameter
        Dim Param2 As SqlParameter
        Dim Param3 As SqlParameter
        Dim strSProc As String
        Dim drArray() As DataRow
        Dim iRow As Integer
        Dim bBatchGroupBy As Boolean
        Try
            Param3 = New SqlParameter("@Group_Code", SqlDbType.Int)
            Param2 = New SqlParameter("@BatchDescription", SqlDbType.NVarChar, 255)
            Param9 = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)

            strSProc = "Finproc_Trx_InvTELNODOR_Batch_Select"

            Param3.Value = GroupId
            Param2.Value = cboBatch.Text
            Param9.Value = sFormName

            ' Parameters are bound by name for a stored procedure, so the order Param3, Param2,
            ' Param9 does not have to follow the numbering.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSProc, Param3, Param2, Param9)
            If bIsValidatedData = True Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                If ds.Tables(0).Rows.Count > 0 Then

                    dt = ds.Tables(0)
                    ' chkShowAll is optional, so it is only cleared when the caller passes one;
                    ' chkAll is always cleared.
                    If chkShowAll IsNot Nothing Then
                        chkShowAll.Checked = False
                    End If
                    chkAll.Checked = False
                    bBatchValidate = True
                Else
                    If bBatchValidate = True Then
                        bBatchValidate = False
                    End If
                End If

                With dgvDetail
                    ' Header controls and row values are only filled when the grid already has
                    ' rows, so the first gf_IntializeForm overload must run first. With an empty
                    ' grid the batch is found but nothing is shown.
                    If .Rows.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            ' Header fields are read from the first result row only. The MIBS and
                            ' MIPL lookups are set by their Fin_COA_Code rather than by the text
                            ' shown.
                            cboBatch.Text = ds.Tables(0).Rows(0).Item("BatchDescription").ToString
                            txtDefaultAggregate.Text = ds.Tables(0).Rows(0).Item("DefaultAggregateCode").ToString
                            txtDefaultRemark.Text = ds.Tables(0).Rows(0).Item("DefaultRemark").ToString
                            cboMIBS.ReturnID(IsDBStrNull(ds.Tables(0).Rows(0).Item("MIBSCode")), "Fin_COA_Code")
                            cboMIPL.ReturnID(IsDBStrNull(ds.Tables(0).Rows(0).Item("MIPLCode")), "Fin_COA_Code")

                            For iRow = 0 To .Rows.Count - 1
                                ' Finds the saved detail for this row by both keys, each quoted as
                                ' text. Example: SellingEntityCode 5 and setup 12 give
                                ' "SellingEntityCode='5' AND Fin_InvTELNODORSetupCode='12'". Only
                                ' the first match is used.
                                drArray = ds.Tables(0).Select("SellingEntityCode='" & .Rows(iRow).Cells("SellingEntityCode").Value & "' AND " & _
                                                             "Fin_InvTELNODORSetupCode='" & .Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value & "'")
                                If drArray.Length > 0 Then
                                    .Rows(iRow).Cells("Remark").Value = IsDBStrNull(drArray(0).Item("Remark"))
                                    .Rows(iRow).Cells("Select").Value = True
                                    ' Despite its name, bBatchGroupBy holds the saved DefaultNCI
                                    ' flag, not GroupBy.
                                    bBatchGroupBy = drArray(0).Item("DefaultNCI")

                                    ' On the associate form the saved NCI is always shown and
                                    ' editable, whatever the saved DefaultNCI flag says.
                                    If sFormName = "Trx_InvTELNODOR_AssoBatch" Then
                                        .Rows(iRow).Cells("DefaultNCI").Value = bBatchGroupBy
                                        .Rows(iRow).Cells("NCI").Value = drArray(0).Item("NCI")
                                        .Rows(iRow).Cells("NCI").Value = gf_NumBoxFormatNumber(.Rows(iRow).Cells("NCI").Value)
                                        .Rows(iRow).Cells("NCI").ReadOnly = False
                                        .Rows(iRow).Cells("NCI").Style.BackColor = Color.White
                                    Else
                                        ' Other forms follow the saved flag. If it is off, the
                                        ' saved NCI is shown and editable. If it is on, the cell
                                        ' is locked and beige and its value comes from the default
                                        ' NCI for the chosen period through
                                        ' gf_IntializeDGVDefaultNCIDetail.
                                        If bBatchGroupBy = False Then
                                            .Rows(iRow).Cells("DefaultNCI").Value = False
                                            .Rows(iRow).Cells("NCI").Value = drArray(0).Item("NCI")
                                            .Rows(iRow).Cells("NCI").Value = gf_NumBoxFormatNumber(.Rows(iRow).Cells("NCI").Value)
                                            .Rows(iRow).Cells("NCI").ReadOnly = False
                                            .Rows(iRow).Cells("NCI").Style.BackColor = Color.White
                                        Else
                                            .Rows(iRow).Cells("DefaultNCI").Value = True
                                            .Rows(iRow).Cells("NCI").ReadOnly = True
                                            .Rows(iRow).Cells("NCI").Style.BackColor = Color.Beige
                                            pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetail, iRow, cboPeriod.Text("Fin_Period_Code"))
                                        End If
                                    End If

                                    ' This replaces the remark set a few lines up. Grouped rows
                                    ' show the batch DefaultRemark, locked; ungrouped rows show
                                    ' their own remark, editable.
                                    If drArray(0).Item("GroupBy") = True Then
                                        .Rows(iRow).Cells("Remark").Value = IsDBStrNull(drArray(0).Item("DefaultRemark"))
                                        .Rows(iRow).Cells("Remark").ReadOnly = True
                                        .Rows(iRow).Cells("Remark").Style.BackColor = Color.Beige
                                        .Rows(iRow).Cells("GroupBy").Value = True
                                    Else
                                        .Rows(iRow).Cells("Remark").Value = IsDBStrNull(drArray(0).Item("Remark").ToString)
                                        .Rows(iRow).Cells("Remark").ReadOnly = False
                                        .Rows(iRow).Cells("Remark").Style.BackColor = Color.White
                                        .Rows(iRow).Cells("GroupBy").Value = False
                                    End If
                                Else
                                    ' A grid row with no saved detail is reset to unselected, with
                                    ' DefaultNCI on and NCI taken from the period default. The
                                    ' associate form then unlocks NCI again so it can be typed in.
                                    .Rows(iRow).Cells("GroupBy").Value = False
                                    .Rows(iRow).Cells("Remark").Value = ""
                                    .Rows(iRow).Cells("Select").Value = False
                                    .Rows(iRow).Cells("Remark").Style.BackColor = Color.White
                                    .Rows(iRow).Cells("DefaultNCI").Value = True
                                    .Rows(iRow).Cells("NCI").ReadOnly = True
                                    .Rows(iRow).Cells("NCI").Style.BackColor = Color.Beige
                                    pclsTrxInvtranSetupBatch.gf_IntializeDGVDefaultNCIDetail(dgvDetail, iRow, cboPeriod.Text("Fin_Period_Code"))
                                    If sFormName = "Trx_InvTELNODOR_AssoBatch" Then
                                        .Rows(iRow).Cells("NCI").ReadOnly = False
                                        .Rows(iRow).Cells("NCI").Style.BackColor = Color.White
                                    End If

                                End If
                            Next
                        End If
                    End If
                End With
            End If
            ' Only when the batch exists are rows left unselected by the matching above hidden, so
            ' the grid shows just the batch's rows. When no batch is found, row visibility is left
            ' as it was.
            If ds.Tables(0).Rows.Count > 0 Then
                For iRow = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(iRow).Cells("Select").Value = False Then
                        dgvDetail.Rows(iRow).Visible = False
                    Else
                        dgvDetail.Rows(iRow).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a whole batch in one transaction. If the batch already exists, a Delete audit entry
    ''' is written; the old batch is then always deleted. If any row is selected, an Insert audit
    ''' entry, the header and one detail per selected row follow before the commit. With no row
    ''' selected, saving just deletes the batch. A failed audit insert or any exception rolls
    ''' everything back and returns False.
    ''' </summary>
    Public Function gf_SaveRecordDefault(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                        ByRef strBatchName As String, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef txtDefaultAggregate As DrateTix.FMerge_TextBox, _
                                        ByRef txtDefaultRemark As DrateTix.FMerge_TextBox, _
                                        ByRef cboMIBS As DrateTix.FMerge_LookUp, _
                                        ByRef cboMIPL As DrateTix.FMerge_LookUp, _
                                        ByRef sFormName As String) As Boolean
        Try

            Dim GroupCode As SqlParameter
            Dim BatchDescription As SqlParameter
            Dim DefaultAggregateCode As SqlParameter
            Dim DefaultRemark As SqlParameter
            Dim MIBSCode As SqlParameter
            Dim MIPLCode As SqlParameter
            Dim FormName As SqlParameter
            Dim Fin_InvTELNODOR_Batch_ReturnCode As SqlParameter
            Dim Fin_InvTELNODOR_Batch_Code As SqlParameter
            Dim Fin_InvTELNODORSetupCode As SqlParameter
            Dim SellingEntityCode As SqlParameter
            Dim Remark As SqlParameter
            Dim GroupBy As SqlParameter
            Dim NCI As SqlParameter
            Dim DefaultNCI As SqlParameter

            Dim iNoOfBatch As Integer
            Dim strSProc As String
            Dim iRow As Integer

            ' The detail parameters are created once and reused for every selected row; only their
            ' values change inside the loop.
            GroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            BatchDescription = New SqlParameter("@BatchDescription", SqlDbType.NVarChar, 250)
            DefaultAggregateCode = New SqlParameter("@DefaultAggregateCode", SqlDbType.NVarChar)
            DefaultRemark = New SqlParameter("@DefaultRemark", SqlDbType.NVarChar, 500)
            MIBSCode = New SqlParameter("@MIBSCode", SqlDbType.Int)
            MIPLCode = New SqlParameter("@MIPLCode", SqlDbType.Int)
            FormName = New SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            Fin_InvTELNODOR_Batch_ReturnCode = New SqlParameter("@Fin_InvTELNODOR_Batch_ReturnCode", SqlDbType.Int)

            Fin_InvTELNODOR_Batch_Code = New SqlParameter("@Fin_InvTELNODOR_Batch_Code", SqlDbType.Int)
            Fin_InvTELNODORSetupCode = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            SellingEntityCode = New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            Remark = New SqlParameter("@Remark", SqlDbType.NVarChar, 500)
            GroupBy = New SqlParameter("@GroupBy", SqlDbType.Bit)
            NCI = New SqlParameter("@NCI", SqlDbType.Decimal)
            DefaultNCI = New SqlParameter("@DefaultNCI", SqlDbType.Bit)

            strSProc = "Finproc_Trx_InvTELNODOR_BatchDelete"

            ' The transaction starts before the audit entries and the delete, so a failure in any
            ' later insert also undoes the delete.
            gf_BeginTrans()

            GroupCode.Value = GroupId
            BatchDescription.Value = strBatchName
            FormName.Value = sFormName

            ' gf_RetrieveDeleteRecord returns 1 only when a header with this group, description
            ' and form name exists, so the Delete audit entry is only written for a real
            ' replacement.
            If gf_RetrieveDeleteRecord(strBatchName, sFormName) = 1 Then
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' Deletion runs whether or not the batch existed, before anything is inserted, so
            ' saving the same description twice leaves one copy.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSProc, GroupCode, BatchDescription, FormName) 'Deletion
            ' iNoOfBatch only marks whether any row is selected: the loop stops at the first
            ' ticked row, so it ends as 0 or 1.
            iNoOfBatch = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For iRow = 0 To .Rows.Count - 1
                        If .Rows(iRow).Cells("Select").Value = True Then
                            iNoOfBatch += 1
                            Exit For
                        End If
                    Next
                End If
            End With
            If iNoOfBatch <> 0 Then
                'Insert Header Table
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
                strSProc = "Finproc_Trx_InvTELNODOR_Batch_MainInsert"
                BatchDescription.Value = strBatchName
                DefaultAggregateCode.Value = txtDefaultAggregate.Text
                DefaultRemark.Value = txtDefaultRemark.Text
                MIBSCode.Value = cboMIBS.Text("Fin_COA_Code")
                MIPLCode.Value = cboMIPL.Text("Fin_COA_Code")

                ' Marked as output so the header procedure can return the new batch key, which is
                ' read after the call and stamped on every detail row.
                Fin_InvTELNODOR_Batch_ReturnCode.Direction = ParameterDirection.Output
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSProc, GroupCode, BatchDescription, DefaultAggregateCode, DefaultRemark, MIBSCode, MIPLCode, _
                                          FormName, Fin_InvTELNODOR_Batch_ReturnCode)

                strSProc = "Finproc_Trx_InvTELNODOR_Batch_DetailInsert"
                Fin_InvTELNODOR_Batch_Code.Value = Fin_InvTELNODOR_Batch_ReturnCode.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For iRow = 0 To .Rows.Count - 1
                            If .Rows(iRow).Cells("Select").Value = True Then
                                Fin_InvTELNODORSetupCode.Value = .Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value
                                SellingEntityCode.Value = .Rows(iRow).Cells("SellingEntityCode").Value
                                DefaultNCI.Value = CBool(.Rows(iRow).Cells("DefaultNCI").Value)
                                ' The associate form always stores the typed NCI. Other forms
                                ' store 0 when DefaultNCI is on, because retrieve rebuilds those
                                ' rows from the period default rather than the stored value.
                                ' Example: DefaultNCI on with 25 in the cell stores 0; DefaultNCI
                                ' off stores 25.
                                If sFormName = "Trx_InvTELNODOR_AssoBatch" Then
                                    NCI.Value = IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)
                                Else
                                    If DefaultNCI.Value = True Then
                                        NCI.Value = 0
                                    Else
                                        NCI.Value = IsDBNumberNull(.Rows(iRow).Cells("NCI").Value)
                                    End If
                                End If
                                ' Grouped rows store an empty remark, since retrieve shows the
                                ' batch DefaultRemark for them instead.
                                If .Rows(iRow).Cells("GroupBy").Value = True Then
                                    GroupBy.Value = True
                                    Remark.Value = ""
                                Else
                                    GroupBy.Value = False
                                    Remark.Value = IsDBStrNull(.Rows(iRow).Cells("Remark").Value)
                                End If
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSProc, Fin_InvTELNODOR_Batch_Code, Fin_InvTELNODORSetupCode, SellingEntityCode, Remark, GroupBy, NCI, DefaultNCI)

                            End If
                        Next
                    End If
                End With
            End If
            gf_CommitTrans()

            Return True
        Catch ex As Exception
            ' Rollback happens before the error handler runs, so a failed save never leaves the
            ' batch deleted but not rewritten.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 when at least one batch header exists for this group, description and form name,
    ''' and 0 otherwise. Example: a count of 2 still gives 1. An exception gives 0 without showing
    ''' an error, so a failed check counts as "not found".
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef strBatchName As String, ByRef sFormName As String) As Integer
        Try
            Dim NoOfBatch As Integer
            Dim ds As DataSet
            Dim strBatch As String
            Dim strSQL As String

            ds = New DataSet
            gf_RetrieveDeleteRecord = 0
            ' Single quotes in the batch name are doubled so it fits inside the SQL text literal;
            ' for example Q1'A becomes Q1''A. The form name is inserted as it is.
            strBatch = strBatchName.Replace("'", "''")
            strSQL = "SELECT COUNT(*) AS NoOfBatch FROM Trx_InvTELNODOR_Batch_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchDescription = '" & strBatch & "' AND " & _
                     "      FormName = '" & sFormName & "'"
            ds = gf_ExecuteDataset(strSQL)
            If ds.Tables.Count > 0 Then
                With ds.Tables(0)
                    If .Rows.Count > 0 Then
                        NoOfBatch = .Rows(0).Item("NoOfBatch")
                        If NoOfBatch > 0 Then
                            gf_RetrieveDeleteRecord = 1
                        Else
                            gf_RetrieveDeleteRecord = 0
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try
    End Function
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Run the TELNODOR schedule process for the setup of the given row
    '************************************************************************
#End Region
    ''' <summary>
    ''' Runs the schedule procedure for the setup on the given grid row. The returned data set is
    ''' not read, so the result is True unless the call throws; then it returns False without
    ''' showing an error.
    ''' </summary>
    Public Function gf_BatchProcess(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef iRow As Integer) As Boolean
        Try
            gf_BatchProcess = True
            Dim ds As DataSet
            Dim Param1 As SqlParameter
            Dim Param2 As SqlParameter
            Dim strSProc As String
            ds = New DataSet

            strSProc = "Movement_InvTELNODOR_Schedule_Process"

            Param1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            Param2 = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)

            Param1.Value = GroupId
            Param2.Value = dgvDetail.Rows(iRow).Cells("Fin_InvTELNODORSetupCode").Value

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSProc, Param1, Param2)
        Catch ex As Exception
            gf_BatchProcess = False
        End Try

    End Function
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Retrieve data by calling a stored procedure 
    '           which generates the Monthly TELNODOR Schedule
    '************************************************************************
#End Region
    ''' <summary>
    ''' Runs the journal procedure and appends one result-grid row per returned row; rows already in
    ''' dgvResult are not cleared. Cells are filled by position: account code and description (both
    ''' tagged with Fin_COA_Code), debit, credit, forex rate, forex debit and credit, and two blank
    ''' cells. Totals are then summed over every row in dgvResult. Any exception returns False
    ''' without showing an error.
    ''' </summary>
    Public Function gf_RetrieveBatchData(ByRef dgvResult As DrateTix.FMerge_DataGridViewEntry, ByRef sInventoryCode As String, _
                                         ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sNCIPercenatage As String, _
                                         ByRef cboMIBS As DrateTix.FMerge_LookUp, ByRef cboMIPL As DrateTix.FMerge_LookUp, _
                                         ByRef txtTotalCredit As DrateTix.FMerge_TextBox, ByRef txtTotalDebit As DrateTix.FMerge_TextBox) As Boolean

        Try
            gf_RetrieveBatchData = True
            Dim strSProc As String
            Dim ds As DataSet
            Dim dgvRow As DataGridViewRow
            Dim iRow As Integer
            Dim iTRow As Integer
            Dim Param1 As SqlParameter
            Dim Param2 As SqlParameter
            Dim Param3 As SqlParameter
            Dim Param4 As SqlParameter
            Dim Param5 As SqlParameter
            Dim Param6 As SqlParameter

            strSProc = "Movement_InvTELNODOR_Schedule_Process_GenerateJournal"

            Param1 = New SqlParameter("@Group_Code", SqlDbType.Int)
            ' The setup code and NCI values travel as text, so the caller decides their exact
            ' format.
            Param2 = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.NVarChar, 2000)
            Param3 = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Param4 = New SqlParameter("@NCIPercentage", SqlDbType.NVarChar, 4000)
            Param5 = New SqlParameter("@Fin_MIBS_Code", SqlDbType.Int)
            Param6 = New SqlParameter("@Fin_MIPL_Code", SqlDbType.Int)

            Param1.Value = GroupId
            Param2.Value = sInventoryCode
            Param3.Value = cboPeriod.Text("Fin_Period_Code")
            Param4.Value = sNCIPercenatage
            Param5.Value = cboMIBS.Text("Fin_COA_Code")
            Param6.Value = cboMIPL.Text("Fin_COA_Code")

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSProc, Param1, Param2, Param3, Param4, Param5, Param6)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For iRow = 0 To .Rows.Count - 1
                                ' Adds one empty row and then takes the grid's last row, which is
                                ' the row just added.
                                dgvResult.Rows.Add(1)
                                dgvRow = dgvResult.Rows(dgvResult.RowCount - 1)
                                dgvRow.Cells(0).Value = .Rows(iRow).Item("COA_Code")
                                dgvRow.Cells(0).Tag = .Rows(iRow).Item("Fin_COA_Code")
                                dgvRow.Cells(1).Value = .Rows(iRow).Item("Description")
                                dgvRow.Cells(1).Tag = .Rows(iRow).Item("Fin_COA_Code")

                                ' Each amount is formatted, parsed back with CDbl, rounded to
                                ' whole units and formatted again. Math.Round uses banker's
                                ' rounding, so 1234.5 becomes 1234 while 1235.5 becomes 1236.
                                dgvRow.Cells(2).Value = clsExtended.FormatNumber(.Rows(iRow).Item("Debit"), True)
                                dgvRow.Cells(2).Value = clsExtended.FormatNumber(Math.Round(CDbl(dgvRow.Cells(2).Value), 0), True)
                                dgvRow.Cells(3).Value = clsExtended.FormatNumber(.Rows(iRow).Item("Credit"), True)
                                dgvRow.Cells(3).Value = clsExtended.FormatNumber(Math.Round(CDbl(dgvRow.Cells(3).Value), 0), True)
                                ' The forex rate is formatted but not rounded, unlike the amounts
                                ' around it.
                                dgvRow.Cells(4).Value = clsExtended.FormatNumber(.Rows(iRow).Item("Forex_Rate"), True)
                                dgvRow.Cells(5).Value = clsExtended.FormatNumber(.Rows(iRow).Item("Forex_Debit"), True)
                                dgvRow.Cells(5).Value = clsExtended.FormatNumber(Math.Round(CDbl(dgvRow.Cells(5).Value), 0), False)
                                dgvRow.Cells(6).Value = clsExtended.FormatNumber(.Rows(iRow).Item("Forex_Credit"), True)
                                dgvRow.Cells(6).Value = clsExtended.FormatNumber(Math.Round(CDbl(dgvRow.Cells(6).Value), 0), False)
                                dgvRow.Cells(7).Value = ""
                                dgvRow.Cells(7).Tag = ""
                                dgvRow.Cells(8).Value = ""
                                dgvRow.Cells(8).Tag = ""
                            Next

                            ' Totals restart at 0 and include every row in the grid, not only the
                            ' rows added by this call.
                            txtTotalDebit.Text = 0
                            txtTotalCredit.Text = 0

                            For iTRow = 0 To dgvResult.RowCount - 1
                                ' Each step parses the formatted text back into a number, adds the
                                ' cell value and writes the sum back as text; the result is
                                ' formatted once after the loop.
                                txtTotalDebit.Text = CDbl(txtTotalDebit.Text) + CDbl(dgvResult.Rows(iTRow).Cells("Debit").Value)
                                txtTotalCredit.Text = CDbl(txtTotalCredit.Text) + CDbl(dgvResult.Rows(iTRow).Cells("Credit").Value)
                            Next

                            txtTotalDebit.Text = clsExtended.FormatNumber(txtTotalDebit.Text, False)
                            txtTotalCredit.Text = clsExtended.FormatNumber(txtTotalCredit.Text, False)

                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveBatchData = False
        End Try

    End Function
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Called to create a report - execute the respective stored procedure
    '           Call the Report Generated form which will succeed the create report method
    '************************************************************************
#End Region
    ''' <summary>
    ''' Builds the supporting schedule report for the chosen period. The period, setup codes, NCI
    ''' percentages and group-by text are passed to the report procedure, the heading is built from
    ''' a resource string plus the period end date, and the data set is handed to the report helper,
    ''' whose form is then shown. Errors go to the error handler; nothing is returned.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                                               ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sInventoryCode As String, _
                                               ByRef sNCIPercentage As String, ByRef sGroupBy As String)
        Try
            Dim ds As DataSet
            Dim strSProc As String
            Dim Param1 As SqlParameter
            Dim Param2 As SqlParameter
            Dim Param3 As SqlParameter
            Dim Param4 As SqlParameter
            Dim Param5 As SqlParameter

            Dim strReportName As String
            Dim strDataSetName As String
            Dim strRDLCFileName As String
            Dim iPeriod As String

            Dim strTopHeader As String



            strSProc = "Finproc_Rpt_InvTELNODORSetup_Report"
            strReportName = "Advance Interco Elimination TELNODOR Supporting Schedule Report"
            strDataSetName = "DS_Temp_Rpt_QuanliyingSummary"
            strRDLCFileName = "Rpt_InvTELNODOR_SupportSchedule.rdlc"
            iPeriod = cboPeriod.Text("Fin_Period_Code")
            ' The heading is the PLReportMonthly resource text followed by the period end date in
            ' "dd MMMM yyyy" form, so a period ending on the last day of March reads "31 March"
            ' and then the year.
            strTopHeader = resourcesError.GetString("PLReportMonthly") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(iPeriod, "EndDate")), "dd MMMM yyyy")


            ' Parameters are bound by name, so the numbering of Param1 to Param5 has no bearing on
            ' how the procedure receives them.
            Param3 = New SqlParameter("@GroupCode", SqlDbType.Int)
            Param2 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Param4 = New SqlParameter("@SetupCode", SqlDbType.NVarChar, 4000)
            Param5 = New SqlParameter("@NCIPercentage", SqlDbType.NVarChar, 4000)
            Param1 = New SqlParameter("@GroupBY", SqlDbType.NVarChar, 4000)

            Param3.Value = GroupId
            Param2.Value = iPeriod
            Param4.Value = sInventoryCode
            Param5.Value = sNCIPercentage
            Param1.Value = sGroupBy

            'Retrieve the Data to be fed into the Report
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSProc, Param3, Param2, Param4, Param5, Param1)

            ' The report is only built when the procedure returned at least one table; an empty
            ' table is still passed on.
            If ds.Tables.Count > 0 Then
                'Generate the Report
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, strReportName, strDataSetName, strRDLCFileName, GroupName, strTopHeader))
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#Region "Summary"
    '************************************************************************
    'Date:      [AF114]
    'Comment:   Save the data into the Trx_InvTELNODOR_Monthly_NCI table
    '************************************************************************
#End Region
    ''' <summary>
    ''' Stores one NCI percentage for one setup and the chosen period. The setup code arrives as
    ''' text but goes into an Int parameter, so it is converted when the call runs and non-numeric
    ''' text throws. Any exception returns False without showing an error.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFin_InvTELNODORSetupCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef numNCIPercenatage As Double) As Boolean
        Try
            gf_SaveRecord = True
            Dim Param1 As SqlParameter
            Dim Param2 As SqlParameter
            Dim Param3 As SqlParameter
            Dim strSProc As String

            strSProc = "Finproc_Trx_InvTELNODOR_Monthly_NCIInsert"

            Param1 = New SqlParameter("@Fin_InvTELNODORSetupCode", SqlDbType.Int)
            Param2 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            Param3 = New SqlParameter("@NCIPercentage", SqlDbType.Float)

            Param1.Value = sFin_InvTELNODORSetupCode
            Param2.Value = cboPeriod.Text("Fin_Period_Code")
            Param3.Value = numNCIPercenatage

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSProc, Param1, Param2, Param3)

        Catch ex As Exception
            gf_SaveRecord = False
        End Try

    End Function

End Class
