' Loads, checks, saves and deletes cash flow templates for the current company. It also runs a
' batch screen that ties templates to a named batch for a period and a group or entity. Most
' methods take Windows Forms controls by reference and read or write them directly: lookups get
' their source SQL here, and key values travel in column and cell Tag properties. For a single
' template, gf_IntializeForm builds the grids and lookups, gf_RetrieveRecord fills them, the
' gf_Validate overloads check them, and gf_SaveRecord writes a main row plus five kinds of detail
' rows in one transaction. For a batch, gf_IntializeBatchForm and gf_FilteringDatagrid list
' templates with a Select column, then gf_ValidateBatch, gf_SaveRecordBatch,
' gf_RetrieveBatchRecord and gf_ProcessBatchData act on the ticked rows. Company, group and login
' identity come from shared values such as gCompanyCode, GroupId and gLoginId rather than from
' parameters.
Option Explicit On

Imports DrateTix
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Inherits clsData and overrides its five record methods. The parameterless overrides do no work.
''' The overloads with the same names that take form controls carry the behaviour, so a caller
''' chooses the behaviour by passing controls.
''' </summary>
Public Class clsCashFlowTemplate
    Inherits clsData

#Region "Global Variable Declaration"
    ''' <summary>
    ''' Set from gTransactionCashFlowYearType by gf_IntializeBatchForm and copied into the
    ''' from-period label there. No other method of this class reads it.
    ''' </summary>
    Public pgCashFlowTransactionYearType As String '-- Default Transaction Month Year
#End Region

#Region "Procedure Declaration Tier One"
    ''' <summary>
    ''' Base-class override that only returns False. Deleting a template is done by the overload
    ''' that takes a template key, an all-or-details flag and a form name.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        Return False

    End Function

    ''' <summary>
    ''' Returns False and touches nothing. Screen setup is done by the two overloads that take the
    ''' lookups and grids.
    ''' </summary>
    Public Overrides Function gf_IntializeForm() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing. The overloads below either fill the whole form for a key and return
    ''' Boolean, or return the template code for a key as a String.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False. Saving is done by the overload taking the key, the text boxes, lookups, grids
    ''' and form name.
    ''' </summary>
    Public Overrides Function gf_SaveRecord() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returns False. Real checks live in the overloads taking an ErrorProvider, a grid row or a
    ''' template key.
    ''' </summary>
    Public Overrides Function gf_Validate() As Boolean
        Return False
    End Function
#End Region

#Region "Initialize Form Procedure - Trx_CashFlow_Template"
    ''' <summary>
    ''' Resets the template screen. It rebinds the summary grid to every template of gCompanyCode,
    ''' gives each lookup its source query, and rebuilds the four entry grids with the same
    ''' three-column layout: two lookup columns and one number column. gf_RetrieveRecord calls this
    ''' before filling a record, so the grids are emptied and their columns recreated on every
    ''' retrieve. Errors go only to gf_ErrorHandler.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                     ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                     ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                     ByRef dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboCashFlowHeader As DrateTix.FMerge_LookUp, _
                                     ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim ds As DataSet
            Dim strSQLQueryDetails As String
            ' Joins each template to its sub category and that sub category's main category to get
            ' both descriptions. The LEFT JOINs keep templates that have no group or entity, and
            ' ISNULL shows '-' for them. The group name comes from M_Entity_Details through
            ' M_Entity_Main on SubGroup_Code, while the entity name comes straight from
            ' M_Entity_Main on Entity_Code.
            strSQLQueryDetails = "SELECT Fin_CashFlow_Template_Code, A.Fin_SubCategoryCode, B.Fin_MainCategoryCode, C.Description AS MainCatDescription, " & _
                    "       B.Description AS SubCatDescription, ISNULL(D.Description,'-') AS Group_Name, ISNULL(F.Description,'-') AS Entity_Name, " & _
                    "       CashFlow_Template_Code, A.Description " & _
                    "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "     INNER JOIN M_CashFlow_MainCategory C WITH (NOLOCK) ON B.Fin_MainCategoryCode = C.Fin_MainCategoryCode " & _
                    "     LEFT JOIN M_Entity_Details D WITH (NOLOCK) LEFT JOIN M_Entity_Main E WITH (NOLOCK) ON " & _
                    "     D.Fin_Entity_Main_Code = E.Fin_Entity_Main_Code ON A.SubGroup_Code = E.Fin_Entity_Main_Code " & _
                    "     LEFT JOIN M_Entity_Main F WITH (NOLOCK) ON A.Entity_Code = F.Fin_Entity_Main_Code " & _
                    "WHERE A.GroupCode = '" & gCompanyCode & "' ORDER BY CashFlow_Template_Code"
            ' The SQL text runs as built and Tables(0) is bound directly to the grid, so the
            ' column aliases in the SELECT are exactly the names the column settings below refer
            ' to. A renamed alias makes the matching Columns("...") lookup fail and sends control
            ' to the catch.
            ds = clsConnection.gf_ExecuteDataset(strSQLQueryDetails)
            With dgvSummary.dgvData
                .DataSource = ds.Tables(0)
                .Refresh()
                ' The three key columns stay in the bound table, so code reading the selected
                ' summary row can still get the keys, but the user does not see them.
                .Columns("Fin_CashFlow_Template_Code").Visible = False
                .Columns("Fin_SubCategoryCode").Visible = False
                .Columns("Fin_MainCategoryCode").Visible = False
                .Columns("Group_Name").HeaderText = "Group"
                ' Each width is the header length times a factor chosen per column. "Group" gives
                ' 5 × 23 = 115 pixels, and "Entity" on the next pair gives 6 × 23 = 138.
                .Columns("Group_Name").Width = Len(.Columns("Group_Name").HeaderText) * 23
                .Columns("Entity_Name").HeaderText = "Entity"
                .Columns("Entity_Name").Width = Len(.Columns("Entity_Name").HeaderText) * 23
                .Columns("MainCatDescription").HeaderText = "Main Category"
                ' "Main Category" gives 13 × 10 = 130 pixels. The sub category and template code
                ' headers below give 12 × 18 = 216 and 13 × 8 = 104.
                .Columns("MainCatDescription").Width = Len(.Columns("MainCatDescription").HeaderText) * 10
                .Columns("SubCatDescription").HeaderText = "Sub Category"
                .Columns("SubCatDescription").Width = Len(.Columns("SubCatDescription").HeaderText) * 18
                .Columns("CashFlow_Template_Code").HeaderText = "Template Code"
                .Columns("CashFlow_Template_Code").Width = Len(.Columns("CashFlow_Template_Code").HeaderText) * 8
                ' Description keeps its bound column name as the header, so its width is 11 × 15 =
                ' 165 pixels.
                .Columns("Description").Width = Len(.Columns("Description").HeaderText) * 15
            End With

            Dim strSelection As String
            Dim strWhere As String
            Dim strOrderBy As String

            ' The group lookup offers only company entities flagged IsGroup and shows the
            ' description from M_Entity_Details. Its Fin_Entity_Main_Code is what gf_SaveRecord
            ' sends as @SubGroup_Code and what the duplicate check compares.
            With cboGroup
                .ConnectionString = clsConnection.strConnection
                strSelection = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                strWhere = "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                strOrderBy = "ORDER BY M_Entity_Details.Description"
                .SetQuerry = strSelection
                .WhereClause = strWhere
                .OrderBy = strOrderBy
                .ReturnValue = "Description"

            End With

            ' The entity lookup offers every entity of the company, including those flagged as
            ' groups. gf_SaveRecord reads its Fin_Entity_Main_Code for @Entity_Code.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                strSelection = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                strWhere = "WHERE Group_Code='" & gCompanyCode & "'"
                strOrderBy = "ORDER BY Description"
                .SetQuerry = strSelection
                .WhereClause = strWhere
                .OrderBy = strOrderBy
                .ReturnValue = "Description"

                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            '-- Main Category
            With cboMainCat
                .ConnectionString = clsConnection.strConnection
                ' Only main categories whose MainCategoryCode is 2, 3, 4 or 5 are offered. The
                ' defaulting gf_IntializeForm overload at the end of the class branches on 4 and 5
                ' of this same code.
                strSelection = "SELECT Fin_MainCategoryCode,MainCategoryCode,Description FROM M_CashFlow_MainCategory WITH (NOLOCK)"
                strWhere = "WHERE GroupCode='" & gCompanyCode & "' AND MainCategoryCode IN (2,3,4,5)"
                .SetQuerry = strSelection
                .WhereClause = strWhere

                .ReturnValue = "Description"
            End With

            '-- Sub Category
            With cboSubCat
                .ConnectionString = clsConnection.strConnection
                ' Every sub category of the company is listed, whatever main category is chosen.
                ' gf_CheckSubText is the method that checks the two choices belong together.
                strSelection = "SELECT Fin_SubCategoryCode,SubCategoryCode,Description FROM M_CashFlow_SubCategory WITH (NOLOCK)"
                strWhere = "WHERE GroupCode='" & gCompanyCode & "'"
                .SetQuerry = strSelection
                .WhereClause = strWhere

                .ReturnValue = "Description"
            End With

            '-- CashFlow Header
            '-- Default Value : Increase / Decrease
            With cboCashFlowHeader
                .ConnectionString = clsConnection.strConnection
                strSelection = "SELECT Fin_HeaderCode,HeaderCode,Description From M_CashFlow_Header WITH (NOLOCK)"
                strWhere = ""
                .SetQuerry = strSelection
                .WhereClause = strWhere
                .ReturnValue = "Description"
                ' Header key 2 is preselected and the lookup is disabled, so the user cannot
                ' change the header of the increase/decrease entry. The defaulting overload keeps
                ' header 2 out of the movement grid and uses only header 2 for cboTransactionDesc.
                .ReturnID("2", "Fin_HeaderCode")
                .Enabled = False
            End With

            '-- Transaction Description
            With cboTransactionDesc
                .ConnectionString = clsConnection.strConnection
                strSelection = "SELECT Fin_TransactionHeaderCode,TransactionHeaderCode,Description FROM M_CashFlow_TransactionHeader WITH (NOLOCK)"
                ' Only transaction headers marked Show = 'True' are offered, the same filter the
                ' defaulting overload uses when it prefills rows.
                strWhere = "WHERE GroupCode='" & gCompanyCode & "' AND Show='True'"
                .SetQuerry = strSelection
                .WhereClause = strWhere

                .ReturnValue = "Description"
            End With

            '-- 1. Cash Flow Movement Grid
            With dgvCashFlowMovement
                ' Rows are cleared before columns, so every call rebuilds the grid from an empty
                ' state, including the call made inside gf_RetrieveRecord.
                If .RowCount > 0 Then

                    .Rows.Clear()
                End If
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Header"
                ' The column Tag names the key field that the lookup column works with. Each cell
                ' Tag holds the key value itself, which gf_RetrieveRecord sets and gf_Validate and
                ' pf_SaveMovementDetail read.
                .Columns.Item(0).Tag = "Fin_HeaderCode"
                .Columns.Item(0).Width = Len(.Columns.Item(0).HeaderText) * 28

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Transaction Description"
                .Columns.Item(1).Tag = "Fin_TransactionHeaderCode"
                .Columns.Item(1).Width = Len(.Columns.Item(1).HeaderText) * 22

                ' Column 2 holds the amount. pf_SaveMovementDetail sends it as the Decimal
                ' @Amount, and gf_Validate requires a header and description whenever it is
                ' non-zero.
                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "Cash Inflow/(Outflow)"
                .Columns.Item(2).Width = Len(.Columns.Item(2).HeaderText) * 8
            End With

            '-- 2. Transfer In/Out Grid
            With dgvTransferInOut
                If .RowCount > 0 Then

                    .Rows.Clear()
                End If
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Account Code"
                ' Both lookup columns carry Fin_COA_Code, so the code and description cells refer
                ' to one account. pf_SaveTransferDetail takes the key from the description cell's
                ' Tag.
                .Columns.Item(0).Tag = "Fin_COA_Code"
                ' Widths for this grid come out as "Account Code" 12 × 10 = 120, "Description" 11
                ' × 40 = 440 and "(Debit)/Credit" 14 × 13 = 182 pixels.
                .Columns.Item(0).Width = Len(dgvTransferInOut.Columns.Item(0).HeaderText) * 10

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Tag = "Fin_COA_Code"
                .Columns.Item(1).Width = Len(dgvTransferInOut.Columns.Item(1).HeaderText) * 40

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "(Debit)/Credit"
                .Columns.Item(2).Width = Len(dgvTransferInOut.Columns.Item(2).HeaderText) * 13
            End With

            '-- 3. Non-cash Income
            With dgvNonCashIncome
                If .RowCount > 0 Then

                    .Rows.Clear()
                End If
                .Columns.Clear()
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Account Code"
                .Columns.Item(0).Tag = "Fin_COA_Code"
                ' The non-cash grid uses the same headers with other factors: "Account Code" 12 ×
                ' 20 = 240, "Description" 11 × 45 = 495, and "(Income)/Expenditure" 20 × 9 = 180
                ' pixels.
                .Columns.Item(0).Width = Len(dgvNonCashIncome.Columns.Item(0).HeaderText) * 20

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "Description"
                .Columns.Item(1).Tag = "Fin_COA_Code"
                .Columns.Item(1).Width = Len(dgvNonCashIncome.Columns.Item(1).HeaderText) * 45

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "(Income)/Expenditure"
                .Columns.Item(2).Width = Len(dgvNonCashIncome.Columns.Item(2).HeaderText) * 9
            End With

            '-- 4. Entry from Main Interface Acq/Disp Details
            With dgvMIAcqDisp
                If .Rows.Count > 0 Then

                    .Rows.Clear()
                End If
                If .Columns.Count > 0 Then
                    .Columns.Clear()
                End If
                .Columns.Insert(0, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(0).HeaderText = "Main Category Code"
                ' Both lookup columns are keyed on Fin_CashFlow_Extra_Code. The defaulting
                ' overload fills this grid from M_CashFlow_Extra according to the main category,
                ' and pf_SaveMIAcqDispDetail reads the key from Cells(1).Tag.
                .Columns.Item(0).Tag = "Fin_CashFlow_Extra_Code"
                .Columns.Item(0).Width = Len(dgvNonCashIncome.Columns.Item(0).HeaderText) * 20

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns.Item(1).HeaderText = "NCI/Acq/Disp Description"
                .Columns.Item(1).Tag = "Fin_CashFlow_Extra_Code"
                .Columns.Item(1).Width = Len(dgvNonCashIncome.Columns.Item(1).HeaderText) * 44

                .Columns.Insert(2, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns.Item(2).HeaderText = "Amount"
                .Columns.Item(2).Width = Len(dgvNonCashIncome.Columns.Item(2).HeaderText) * 9
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Fills the whole template screen for one template key, in this order: main fields, then the
    ''' movement, transfer, non-cash and Acq/Disp grids, then the increase/decrease lookups. It
    ''' returns False without changing the form when no main row exists for the key within
    ''' gCompanyCode. It also returns False after reporting any exception, and True otherwise. Every
    ''' query binds the key as a parameter.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, _
                                      ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                      ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                      ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                      ByRef dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef txtCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                      ByRef cboCashFlowHeader As DrateTix.FMerge_LookUp, _
                                      ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim ds As DataSet
            Dim i As Integer
            Dim strSQLQuery As String
            strSQLQuery = "SELECT CashFlow_Template_Code, SubGroup_Code, Entity_Code, B.Fin_MainCategoryCode, " & _
                    "       A.Fin_SubCategoryCode, A.Description " & _
                    "FROM Trx_CashFlow_TemplateMain A WITH (NOLOCK) INNER JOIN M_CashFlow_SubCategory B WITH (NOLOCK) ON " & _
                    "     A.Fin_SubCategoryCode = B.Fin_SubCategoryCode " & _
                    "WHERE A.GroupCode = '" & gCompanyCode & "' AND Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ' sFinTemplateCode is bound as an Int parameter but passed as a string.
            ' pf_NewParameter keeps it as given and SqlClient converts it when the command runs,
            ' so a non-numeric key raises there and is handled by the catch.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int, sFinTemplateCode))

            Dim dtCode As DataTable
            Dim drCode As DataRow
            With ds
                If .Tables.Count > 0 Then
                    dtCode = .Tables(0)
                    If dtCode.Rows.Count > 0 Then
                        ' The form is reset only after the main row is confirmed, so a missing key
                        ' leaves the screen as it was. This call also rebinds the summary grid and
                        ' clears all four entry grids before they are refilled below.
                        Call gf_IntializeForm(dgvSummary, cboMainCat, cboSubCat, dgvCashFlowMovement, dgvTransferInOut, dgvNonCashIncome, cboCashFlowHeader, cboTransactionDesc, cboGroup, cboEntity, dgvMIAcqDisp)

                        '-- 1. Retrieve Summary
                        drCode = dtCode.Rows(0)
                        ' The row items are assigned to Text through implicit conversion. A NULL
                        ' code or description raises here and ends in the catch, which reports it
                        ' and returns False.
                        txtCode.Text = drCode.Item("CashFlow_Template_Code")
                        txtDescription.Text = drCode.Item("Description")
                        ' ReturnID is given the stored key and the lookup column to match it
                        ' against: SubGroup_Code and Entity_Code are both matched on
                        ' Fin_Entity_Main_Code, and the category keys on their own key columns.
                        cboGroup.ReturnID(IsDBStrNull(drCode("SubGroup_Code")), "Fin_Entity_Main_Code")
                        cboEntity.ReturnID(IsDBStrNull(drCode("Entity_Code")), "Fin_Entity_Main_Code")
                        cboMainCat.ReturnID(IsDBStrNull(drCode("Fin_MainCategoryCode")), "Fin_MainCategoryCode")
                        cboSubCat.ReturnID(IsDBStrNull(drCode("Fin_SubCategoryCode")), "Fin_SubCategoryCode")
                        drCode = Nothing
                    Else
                        gf_RetrieveRecord = False
                        Exit Function
                    End If
                    dtCode = Nothing
                Else
                    gf_RetrieveRecord = False
                    Exit Function
                End If
            End With

            '-- Clear Datagrid
            strSQLQuery = "SELECT A.Fin_TransactionHeaderCode, B.Description, B.Fin_HeaderCode, C.Description AS HeaderDesc, Amount " & _
                    "FROM Trx_CashFlow_TemplateDetails_Movement A WITH (NOLOCK) INNER JOIN M_CashFlow_TransactionHeader B WITH (NOLOCK) ON " & _
                    "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                    "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON B.Fin_HeaderCode = C.Fin_HeaderCode WHERE Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ' Each dataset is disposed before the variable is pointed at the next query's result.
            ds.Dispose()
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int, sFinTemplateCode))
            ' The grid is cleared even when the query returns no rows, so a template without
            ' movement rows shows an empty grid rather than rows left over from an earlier step.
            dgvCashFlowMovement.Rows.Clear()
            Dim dt As DataTable
            Dim dr As DataRow

            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Rows.Add with a count adds that many blank rows at once, so grid row i
                        ' lines up with table row i. For example, three table rows give grid rows
                        ' 0 to 2.
                        dgvCashFlowMovement.Rows.Add(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            With dgvCashFlowMovement.Rows(i)
                                dr = dt.Rows(i)
                                ' The cells show descriptions and their Tags hold the keys:
                                ' Cells(0).Tag is the header key and Cells(1).Tag the transaction
                                ' header key. gf_Validate checks these Tags for emptiness and
                                ' repeats.
                                .Cells(0).Value = dr("HeaderDesc")
                                .Cells(1).Value = dr("Description")
                                .Cells(0).Tag = dr("Fin_HeaderCode")
                                .Cells(1).Tag = dr("Fin_TransactionHeaderCode")
                                ' With no digit count given, the regional default number of
                                ' decimals is used. For example, 1234.56 is shown as 1,234.56
                                ' under a comma-grouping culture.
                                .Cells(2).Value = FormatNumber(dr("Amount"))
                            End With
                            dr = Nothing
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            '-- Clear Datagrid
            strSQLQuery = "SELECT A.Fin_COA_Code, COA_Code, Description, Amount FROM Trx_CashFlow_TemplateDetails_Transfer A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_Code = B.Fin_COA_Code WHERE Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int, sFinTemplateCode))
            dgvTransferInOut.Rows.Clear()
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dgvTransferInOut.Rows.Add(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            With dgvTransferInOut.Rows(i)
                                dr = dt.Rows(i)
                                ' The account code is shown in cell 0 and its description in cell
                                ' 1, with the same Fin_COA_Code tagged on both.
                                .Cells(0).Value = dr("COA_Code")
                                .Cells(1).Value = dr("Description")
                                .Cells(0).Tag = dr("Fin_COA_Code")
                                .Cells(1).Tag = dr("Fin_COA_Code")
                                .Cells(2).Value = FormatNumber(dr("Amount"))
                            End With
                            dr = Nothing
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            '-- Clear Datagrid
            strSQLQuery = "SELECT B.Fin_COA_Code, COA_Code, Description, Amount FROM Trx_CashFlow_TemplateDetails_IncomeExpenditure A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                    "     A.Fin_COA_Code = B.Fin_COA_Code WHERE Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int, sFinTemplateCode))
            dgvNonCashIncome.Rows.Clear()
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dgvNonCashIncome.Rows.Add(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            With dgvNonCashIncome.Rows(i)
                                dr = dt.Rows(i)
                                ' Same layout as the transfer grid: code, description,
                                ' Fin_COA_Code on both Tags and the formatted amount.
                                .Cells(0).Value = dr("COA_Code")
                                .Cells(1).Value = dr("Description")
                                .Cells(0).Tag = dr("Fin_COA_Code")
                                .Cells(1).Tag = dr("Fin_COA_Code")
                                .Cells(2).Value = FormatNumber(dr("Amount"))
                            End With
                            dr = Nothing
                        Next
                    End If
                    dt = Nothing
                End If
            End With


            '-- Clear Datagrid
            strSQLQuery = "SELECT A.Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description, Amount FROM Trx_CashFlow_TemplateDetails_MIAcqDisp A WITH (NOLOCK) INNER JOIN M_CashFlow_Extra B WITH (NOLOCK) ON " & _
                    "     A.Fin_CashFlow_Extra_Code = B.Fin_CashFlow_Extra_Code WHERE Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.NVarChar, sFinTemplateCode))
            dgvMIAcqDisp.Rows.Clear()
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dgvMIAcqDisp.Rows.Add(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            With dgvMIAcqDisp.Rows(i)
                                dr = dt.Rows(i)
                                ' The extra code and its description are shown, with
                                ' Fin_CashFlow_Extra_Code on both Tags.
                                .Cells(0).Value = dr("CashFlow_Extra_Code")
                                .Cells(1).Value = dr("Description")
                                .Cells(0).Tag = dr("Fin_CashFlow_Extra_Code")
                                .Cells(1).Tag = dr("Fin_CashFlow_Extra_Code")
                                .Cells(2).Value = FormatNumber(dr("Amount"))
                            End With
                            dr = Nothing
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            ' Only the first returned row is used below. pf_SaveIncreaseDecreaseDetail writes one
            ' row per save, so this reads back what was last saved.
            strSQLQuery = "SELECT A.Fin_TransactionHeaderCode, C.Fin_HeaderCode FROM Trx_CashFlow_TemplateDetails_IncreaseDecrease A WITH (NOLOCK) INNER JOIN " & _
                    "     M_CashFlow_TransactionHeader B WITH (NOLOCK) ON " & _
                    "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                    "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON B.Fin_HeaderCode = C.Fin_HeaderCode WHERE Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int, sFinTemplateCode))
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dr = dt.Rows(0)
                        ' Both lookups are set from the stored row. The header lookup stays
                        ' disabled, so only the transaction description can be changed afterwards.
                        cboCashFlowHeader.ReturnID(IsDBStrNull(dr("Fin_HeaderCode")), "Fin_HeaderCode")
                        cboTransactionDesc.ReturnID(IsDBStrNull(dr("Fin_TransactionHeaderCode")), "Fin_TransactionHeaderCode")
                        dr = Nothing
                    End If
                    dt = Nothing
                End If
            End With

            ' Reached only when every query ran without an exception. Detail grids with no stored
            ' rows are simply left empty.
            gf_RetrieveRecord = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Checks the header fields of a template. The code and description are both required, the code
    ''' may not contain any space, the description may not start or end with a space, and neither
    ''' may already be used by another template of the company. The first failure puts a resource
    ''' message on its control through the ErrorProvider and returns False. sFinTemplateCode is
    ''' empty for a new template and otherwise holds the key of the template being edited, which is
    ''' left out of the duplicate checks.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef txtCode As DrateTix.FMerge_TextBox, _
                                ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                ByRef sFinTemplateCode As String) As Boolean

        Dim ds As DataSet

        Try
            ErrorProvider.Clear()
            ' Starts as True, so passing every check returns success without a further assignment.
            gf_Validate = True

            '-- Validate Cash Flow Template Code 
            If txtCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCashFlowTemplateCode"))
                Return False
            End If

            '-- Validate Description
            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescription"))
                Return False
            End If

            '-- Validate Code with space
            Dim str As String
            str = txtCode.Text
            ' Any space is rejected, inner ones too. For example, "CF 01" passes the trim check
            ' above but fails here.
            If str.Contains(" ") = True Then

                ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            '-- Validate Space at begining for Description
            If txtDescription.Text.Trim <> "" Then
                ' The trim check above guarantees at least one non-space character, so both
                ' Substring calls have a character to read. " CASH" fails this test and "CASH "
                ' fails the next.
                str = txtDescription.Text.Substring(0, 1)
                If str = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                '-- Validate Space at Back for Description
                str = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If str = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            '-- Validate Code not Exists
            Dim strSQLQuery As String
            Dim sCode As String
            Dim sDescription As String
            sCode = txtCode.Text
            sDescription = txtDescription.Text
            ' The code is bound as a parameter. When editing, the template's own row is excluded,
            ' so saving a template with its unchanged code is not treated as a duplicate.
            strSQLQuery = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = " & gCompanyCode & " AND CashFlow_Template_Code = @CashFlow_Template_Code"
            If sFinTemplateCode <> "" Then
                strSQLQuery &= " AND Fin_CashFlow_Template_Code <> @Fin_CashFlow_Template_Code"
            End If
            ' @Fin_CashFlow_Template_Code is passed in both cases but is referenced only when the
            ' exclusion clause was appended above.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@CashFlow_Template_Code", SqlDbType.NVarChar, sCode), pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.NVarChar, sFinTemplateCode))
            Dim dt As DataSet = ds
            If dt.Tables.Count > 0 Then
                If dt.Tables(0).Rows.Count > 0 Then
                    ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCashFlowTemplateCodeUsed"))
                    Return False
                End If
            End If
            dt = Nothing
            ds.Dispose()

            '-- Validate Description Not Exists
            strSQLQuery = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = " & gCompanyCode & " AND Description = @Description"
            If sFinTemplateCode <> "" Then
                strSQLQuery &= " AND Fin_CashFlow_Template_Code <> @Fin_CashFlow_Template_Code"
            End If
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Description", SqlDbType.NVarChar, sDescription), pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.NVarChar, sFinTemplateCode))
            Dim dt1 As DataSet = ds
            If dt1.Tables.Count > 0 Then
                If dt1.Tables(0).Rows.Count > 0 Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                    Return False
                End If
            End If
            dt1 = Nothing
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Checks everything below the header fields, in this order: group or entity, main and sub
    ''' category, for a new template no second template with the same sub category for the group or
    ''' the entity, then the movement, non-cash and Acq/Disp grids, and finally that some detail
    ''' exists. Grid problems go into cell ErrorText, and the tab that holds the failing grid is
    ''' brought to the front. iNoOfInvalidData counts errors per grid, is reset between grids, and
    ''' is later reused to mark that data was found.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                ByRef dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry, _
                                ByRef tabCashFlow As System.Windows.Forms.TabControl, _
                                ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                ByRef cboCashFlowHeader As DrateTix.FMerge_LookUp, _
                                ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, _
                                ByRef dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry, _
                                Optional ByRef sFinTemplateCode As String = "") As Boolean

        Dim i, j, iNoOfInvalidData As Integer
        Dim ds As DataSet
        Dim strSQLQuery As String

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            '-- Validate Main Category and Sub Category and CashFlow Header
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                Return False
            End If
            ' The category overload clears the ErrorProvider again. No error has been set at this
            ' point, so nothing is lost.
            If gf_Validate(ErrorProvider, cboMainCat, cboSubCat) = False Then
                gf_Validate = False
                Exit Function
            End If

            '-- Validate Sub Category by Group and Entity 20090818
            If sFinTemplateCode = "" Then
                strSQLQuery = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = " & gCompanyCode & " AND SubGroup_Code=@SubGroup_Code AND Fin_SubCategoryCode=@Fin_SubCategoryCode "
                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@SubGroup_Code", SqlDbType.NVarChar, cboGroup.Text("Fin_Entity_Main_Code")), pf_NewParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, cboSubCat.Text("Fin_SubCategoryCode")))
                With ds
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("DuplicateCFTempGroup"))
                            Return False
                        End If
                    End If
                End With
                ds.Dispose()

                strSQLQuery = "SELECT * FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = " & gCompanyCode & " AND Entity_Code = @Entity_Code AND Fin_SubCategoryCode=@Fin_SubCategoryCode "
                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Entity_Code", SqlDbType.NVarChar, cboEntity.Text("Fin_Entity_Main_Code")), pf_NewParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, cboSubCat.Text("Fin_SubCategoryCode")))
                With ds
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("DuplicateCFTempEntity"))
                            Return False
                        End If
                    End If
                End With
            End If

            '-- Validate All Datagrid for CashFlow Movement 20090119
            iNoOfInvalidData = 0
            ' These scratch tables remember each key pair or key already seen in a grid. Seeing it
            ' a second time triggers the duplicate marking. The tables exist only for this call.
            Dim dtHeader As New DataTable
            Dim dtTransfer As New DataTable
            Dim dtIncome As New DataTable
            With dtHeader
                .Columns.Add("Fin_HeaderCode", Type.GetType("System.String"))
                .Columns.Add("Fin_TransactionHeaderCode", Type.GetType("System.String"))
            End With
            dtTransfer.Columns.Add("Fin_COA_Code", Type.GetType("System.String"))
            dtIncome.Columns.Add("Fin_CashFlow_Extra_Code", Type.GetType("System.String"))

            With dgvCashFlowMovement
                '-- Table B - Trx_CashFlow_TemplateDetails_Movement
                If .Rows.Count > 0 Then
                    ' ErrorText from an earlier run is cleared first, so only problems found in
                    ' this pass remain on the cells.
                    For i = 0 To dgvCashFlowMovement.Rows.Count - 1
                        .Rows(i).Cells(0).ErrorText = ""
                        .Rows(i).Cells(1).ErrorText = ""
                    Next
                    For i = 0 To dgvCashFlowMovement.Rows.Count - 1
                        '-- Not Empty Row
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) <> "" Then
                            If IsDBStrNull(.Rows(i).Cells(1).Value) = "" Then
                                .Rows(i).Cells(1).ErrorText = clsError.resourcesError.GetString("InvalidCFTransactionDesc")
                                iNoOfInvalidData += 1
                            End If
                        End If
                        '-- Validate Cash Inflow/(Outflow) different with zero
                        If IsDBNumberNull(.Rows(i).Cells(2).Value) <> 0 Then
                            If IsDBStrNull(.Rows(i).Cells(0).Tag) = "" Then
                                .Rows(i).Cells(0).ErrorText = clsError.resourcesError.GetString("InvalidCFHeader")
                                iNoOfInvalidData += 1
                            End If
                            If IsDBStrNull(.Rows(i).Cells(1).Value) = "" Then
                                .Rows(i).Cells(1).ErrorText = clsError.resourcesError.GetString("InvalidCFTransactionDesc")
                                iNoOfInvalidData += 1
                            End If
                        End If

                        '-- Duplicated Row
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) <> "" And IsDBStrNull(.Rows(i).Cells(1).Tag) <> "" Then
                            Dim dr As DataRow()
                            ' The filter puts both Tag values in quotes and compares them with the
                            ' string columns of dtHeader.
                            dr = dtHeader.Select("Fin_HeaderCode = '" & .Rows(i).Cells(0).Tag & "' AND " _
                                        & "Fin_TransactionHeaderCode = '" & .Rows(i).Cells(1).Tag & "'")
                            If dr.Length = 0 Then
                                Dim drHeader As DataRow
                                drHeader = dtHeader.NewRow
                                drHeader.Item("Fin_HeaderCode") = .Rows(i).Cells(0).Tag
                                drHeader.Item("Fin_TransactionHeaderCode") = .Rows(i).Cells(1).Tag
                                dtHeader.Rows.Add(drHeader)
                            Else
                                For j = 0 To .Rows.Count - 1
                                    '-- Not Empty Row
                                    If IsDBStrNull(.Rows(j).Cells(0).Tag) <> "" And IsDBStrNull(.Rows(j).Cells(1).Tag) <> "" Then
                                        If IsDBStrNull(.Rows(j).Cells(0).Tag) = IsDBStrNull(.Rows(i).Cells(0).Tag) Then
                                            If IsDBStrNull(.Rows(j).Cells(1).Tag) = IsDBStrNull(.Rows(i).Cells(1).Tag) Then
                                                .Rows(j).Cells(0).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                                .Rows(j).Cells(1).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                                iNoOfInvalidData += 1
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End With

            ' Checking stops at the first grid with problems and shows the movement tab. The Else
            ' only restates the zero the counter already holds.
            If iNoOfInvalidData <> 0 Then
                tabCashFlow.SelectTab("tabpCashFlowMovement")
                gf_Validate = False
                Exit Function
            Else
                iNoOfInvalidData = 0
            End If

            ' Non-cash rows are checked only for repeated accounts, keyed on the Cells(0).Tag
            ' account key. dtTransfer serves as the scratch store for this grid.
            With dgvNonCashIncome
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells(0).ErrorText = ""
                    Next

                    For i = 0 To dgvNonCashIncome.Rows.Count - 1
                        '-- Not Empty Row
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) <> "" Then
                            Dim dr As DataRow()
                            dr = dtTransfer.Select("Fin_COA_Code = '" & .Rows(i).Cells(0).Tag & "'")
                            If dr.Length = 0 Then
                                Dim drTransfer As DataRow
                                drTransfer = dtTransfer.NewRow
                                drTransfer.Item("Fin_COA_Code") = .Rows(i).Cells(0).Tag
                                dtTransfer.Rows.Add(drTransfer)
                            Else
                                For j = 0 To .Rows.Count - 1
                                    '-- Not Empty Row
                                    If IsDBStrNull(.Rows(j).Cells(0).Tag) <> "" Then
                                        ' The Tags are compared as objects, so two rows carrying
                                        ' the same key match whatever text they display.
                                        If .Rows(j).Cells(0).Tag = .Rows(i).Cells(0).Tag Then
                                            .Rows(j).Cells(0).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                            iNoOfInvalidData += 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End With

            If iNoOfInvalidData <> 0 Then
                ' The tab name given here must match the page that holds the non-cash grid on the
                ' form, or SelectTab selects nothing useful.
                tabCashFlow.SelectTab("bpnlNonCash")
                gf_Validate = False
                Exit Function
            Else
                iNoOfInvalidData = 0
            End If
            ' -- Validate MIAcqDisp must Not Empty and Not Duplicate
            With dgvMIAcqDisp
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        .Rows(i).Cells(0).ErrorText = ""
                    Next

                    For i = 0 To dgvMIAcqDisp.Rows.Count - 1
                        '-- Not Empty Row
                        If IsDBStrNull(.Rows(i).Cells(0).Tag) <> "" Then
                            Dim dr As DataRow()
                            dr = dtIncome.Select("Fin_CashFlow_Extra_Code = '" & .Rows(i).Cells(0).Tag & "'")
                            If dr.Length = 0 Then
                                Dim drIncome As DataRow
                                drIncome = dtIncome.NewRow
                                drIncome.Item("Fin_CashFlow_Extra_Code") = .Rows(i).Cells(0).Tag
                                dtIncome.Rows.Add(drIncome)
                            Else
                                For j = 0 To .Rows.Count - 1
                                    '-- Not Empty Row
                                    If IsDBStrNull(.Rows(j).Cells(0).Tag) <> "" Then
                                        If .Rows(j).Cells(0).Tag = .Rows(i).Cells(0).Tag Then
                                            .Rows(j).Cells(0).ErrorText = clsError.resourcesError.GetString("DuplicateRecord")
                                            iNoOfInvalidData += 1
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End With

            If iNoOfInvalidData <> 0 Then
                tabCashFlow.SelectTab("tabpMIAcqDisp")
                gf_Validate = False
                Exit Function
            Else
                iNoOfInvalidData = 0
            End If


            ' From here on, iNoOfInvalidData marks found data rather than errors. It becomes 1 at
            ' the first row whose cell 0 shows text, and each later grid is scanned only while it
            ' is still 0.
            With dgvCashFlowMovement
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        '-- Find Any Data In CashFlow Movement Datagridview
                        If .Rows(i).Cells(0).Value <> "" Then
                            iNoOfInvalidData += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If iNoOfInvalidData = 0 Then
                '-- Validate Data At Transfer In/Out
                With dgvTransferInOut
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            '-- Find Any Data In Transfer In/Out DataGridView
                            If .Rows(i).Cells(0).Value <> "" Then
                                iNoOfInvalidData += 1
                                Exit For
                            End If
                        Next
                    End If
                End With
            End If

            If iNoOfInvalidData = 0 Then
                '-- Validate Data At Non-cash Income
                With dgvNonCashIncome
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            '-- Find Any Data In Non-cash Income DataGridView
                            If .Rows(i).Cells(0).Value <> "" Then
                                iNoOfInvalidData += 1
                                Exit For
                            End If
                        Next
                    End If
                End With
            End If

            If iNoOfInvalidData = 0 Then
                '-- Validate Data At Main Interface Entry 20090818
                With dgvMIAcqDisp
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            '-- Find Any Data In Main Interface Entry DataGridView
                            If .Rows(i).Cells(0).Value <> "" Then
                                iNoOfInvalidData += 1
                                Exit For
                            End If
                        Next
                    End If
                End With
            End If

            ' A template must have at least one filled row in any of the four grids, or a value in
            ' the transaction description lookup. Otherwise the error is placed on
            ' the first movement row.
            If iNoOfInvalidData = 0 And cboTransactionDesc.Text.Trim = "" Then
                ' Rows(0) needs at least one movement row. With none, the resulting exception goes
                ' to the catch, which reports it and returns False.
                dgvCashFlowMovement.Rows(0).Cells(0).ErrorText = clsError.resourcesError.GetString("DefineDetails")
                tabCashFlow.SelectTab("tabpCashFlowMovement")
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Requires text in both category lookups, checking the main category first. It does not check
    ''' that the sub category belongs to the main category; gf_CheckSubText does that.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                ByRef cboSubCat As DrateTix.FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            '-- Validate Main Category and Sub Category and CashFlow Header
            If cboMainCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCat, clsError.resourcesError.GetString("InvalidCFMainCat"))
                Return False
            End If
            If cboSubCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCat, clsError.resourcesError.GetString("InvalidCFSubCat"))
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Writes one template inside a single transaction. For a new template, the insert procedure
    ''' returns the new key. For an existing one, the detail rows are deleted, the main row is
    ''' updated and every grid is written again in full. An audit row is written before the main
    ''' procedure runs, and every path after gf_BeginTrans ends in gf_CommitTrans or
    ''' gf_RollbackTrans. Nothing here repeats the gf_Validate checks, so callers run those first.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinTemplateCode As String, _
                                  ByRef txtCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, _
                                  ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                  ByRef dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, _
                                  ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                  ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                  ByRef dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry, _
                                  ByRef sFormName As String) As Boolean
        Dim sParmFinCashFlowTemplateCode As SqlParameter
        Dim sParmCashFlowTemplateCode As SqlParameter
        Dim sParmDescription As SqlParameter
        Dim sParmGroupCode As SqlParameter
        Dim sParmSubgroupCode As SqlParameter
        Dim sParmEntityCode As SqlParameter
        Dim sParmFinSubCategoryCode As SqlParameter
        Dim sParmCreateId As SqlParameter
        Dim sParmReturnCode As SqlParameter

        Dim strSQLQueryCommand As String
        Dim sOldData As String
        Dim sAction As String
        Dim sCode As String

        Try
            sAction = ""
            sOldData = ""
            sCode = ""

            '-- Initialize all the parameters in Trx_CashFlow_TemplateMain
            sParmFinCashFlowTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            ' The code parameter is sized at 20 characters. The description and key parameters are
            ' created without a size.
            sParmCashFlowTemplateCode = New SqlParameter("@CashFlow_Template_Code", SqlDbType.NVarChar, 20)
            sParmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParmSubgroupCode = New SqlParameter("@SubGroup_Code", SqlDbType.Int)
            sParmEntityCode = New SqlParameter("@Entity_Code", SqlDbType.NVarChar)
            sParmFinSubCategoryCode = New SqlParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar)
            sParmDescription = New SqlParameter("@Description", SqlDbType.NVarChar)
            sParmCreateId = New SqlParameter("@LoginId", SqlDbType.Int)
            sParmReturnCode = New SqlParameter("@Fin_CashFlow_Template_CodeReturn", SqlDbType.Int)

            clsConnection.gf_BeginTrans()

            ' An empty key means a new template.
            If sFinTemplateCode = "" Then
                strSQLQueryCommand = "Finproc_Trx_CashFlow_TemplateMainInsert"
                sParmFinCashFlowTemplateCode.Value = 0
                ' The output direction lets the insert procedure hand back the new
                ' Fin_CashFlow_Template_Code, which the detail inserts below use as their key.
                sParmReturnCode.Direction = ParameterDirection.Output
                sParmReturnCode.Value = 0
                sAction = "Insert"
            Else
                ' The stored code is fetched before anything changes, so a changed code can be
                ' recorded in the audit text. Changing "CF01" to "CF02" gives: Code has been
                ' change from "CF01" to "CF02". With the code unchanged, sOldData stays empty.
                sCode = gf_RetrieveRecord(sFinTemplateCode)
                If sCode <> txtCode.Text Then
                    sOldData = "Code has been change from """ & sCode & """ to """ & txtCode.Text & """"
                End If
                strSQLQueryCommand = "Finproc_Trx_CashFlow_TemplateMainUpdate"

                sParmFinCashFlowTemplateCode.Value = sFinTemplateCode
                ' On update, the return parameter is preset to the existing key and is not passed
                ' to the procedure, so the detail inserts reuse that key as it is.
                sParmReturnCode.Value = sFinTemplateCode
                ' bAll = False makes gf_DeleteRecord remove only detail rows without opening a
                ' transaction of its own. The delete therefore runs inside this transaction and is
                ' undone with it if a later step fails.
                If gf_DeleteRecord(sFinTemplateCode, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If
                sAction = "Update"
            End If

            sParmCashFlowTemplateCode.Value = txtCode.Text
            sParmGroupCode.Value = gCompanyCode
            ' The group and entity keys are read from the lookups by the Fin_Entity_Main_Code
            ' column, and the sub category by its key column. The owning company is always
            ' gCompanyCode.
            sParmSubgroupCode.Value = cboGroup.Text("FIn_Entity_Main_Code")
            sParmEntityCode.Value = cboEntity.Text("FIn_Entity_Main_Code")
            sParmFinSubCategoryCode.Value = cboSubCat.Text("Fin_SubCategoryCode")
            sParmDescription.Value = txtDescription.Text
            sParmCreateId.Value = gLoginId

            ' The audit entry carries the form name, the template code, sOldData and the action.
            ' If the audit insert fails, the transaction is rolled back before the main procedure
            ' runs.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sParmCashFlowTemplateCode.Value, "", "", "", "", "", "", "", "", sOldData, sAction, True, "") = False Then
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If

            ' IIf passes the output parameter only for an insert; for an update the last argument
            ' is Nothing.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQueryCommand, sParmFinCashFlowTemplateCode, sParmCashFlowTemplateCode, _
                    sParmGroupCode, sParmSubgroupCode, sParmEntityCode, sParmFinSubCategoryCode, sParmDescription, sParmCreateId, IIf(sFinTemplateCode = "", sParmReturnCode, Nothing))

            '-- Insert Trx_CashFlow_TemplateDetails_Movement
            If pf_SaveMovementDetail(sParmReturnCode.Value, dgvCashFlowMovement) Then
                '-- Insert Trx_CashFlow_TemplateDetails_Transfer
                If pf_SaveTransferDetail(sParmReturnCode.Value, dgvTransferInOut) Then

                    '-- Insert Trx_CashFlow_TemplateDetails_IncomeExpenditure
                    If pf_SaveIncomeExpenditureDetail(sParmReturnCode.Value, dgvNonCashIncome) Then
                        '-- Insert Trx_CashFlow_TemplateDetails_MIAcqDisp
                        If pf_SaveMIAcqDispDetail(sParmReturnCode.Value, dgvMIAcqDisp) Then
                            '-- Insert Trx_CashFlow_TemplateDetails_IncreaseDecrease
                            If pf_SaveIncreaseDecreaseDetail(sParmReturnCode.Value, cboTransactionDesc) Then
                                ' Commit is reached only when all five detail writers return True,
                                ' in the order movement, transfer, income/expenditure, Acq/Disp,
                                ' increase/decrease. Each writer catches and reports its own
                                ' exceptions and returns False, so a detail failure ends in one of
                                ' the Else branches with a rollback, not in the catch below.
                                clsConnection.gf_CommitTrans()
                                gf_SaveRecord = True
                            Else
                                clsConnection.gf_RollbackTrans()
                                gf_SaveRecord = False
                            End If
                        Else
                            clsConnection.gf_RollbackTrans()
                            gf_SaveRecord = False
                        End If

                    Else
                        clsConnection.gf_RollbackTrans()
                        gf_SaveRecord = False
                    End If
                Else
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecord = False
                End If
            Else
                clsConnection.gf_RollbackTrans()
                gf_SaveRecord = False
            End If
        Catch ex As Exception
            ' Exceptions raised directly here, for example by the main procedure, roll back and
            ' return False after reporting.
            gf_SaveRecord = False
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecord = False
        End Try
    End Function

    '-- Save Trx_CashFlow_TemplateDetails_Movement
    Private Function pf_SaveMovementDetail(ByRef sFinTemplateCode As String, _
                                           ByRef dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Inserts one movement detail row for each grid row that shows a header. The same three
        ' parameter objects are reused, with their values overwritten for each row.
        ' sFinTemplateCode is the key taken from gf_SaveRecord's return parameter. An exception is
        ' reported and returns False, leaving the rollback to the caller.
        Dim sParmFinCashFlowTemplateCode As SqlParameter
        Dim sParmFinTransactionHeader As SqlParameter
        Dim sParmAmount As SqlParameter

        Dim strSQLQueryCommandDetail As String
        Dim i As Integer

        Try
            pf_SaveMovementDetail = True
            strSQLQueryCommandDetail = "Finproc_Trx_CashFlow_TemplateDetails_MovementInsert"
            sParmFinCashFlowTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            sParmFinTransactionHeader = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)
            sParmAmount = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvCashFlowMovement
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' Rows with no header text in cell 0 are skipped, which leaves out blank
                        ' rows. The key sent is the transaction header Tag in Cells(1), not the
                        ' header key in Cells(0).
                        If CStr(.Rows(i).Cells(0).Value) <> "" Then
                            sParmFinCashFlowTemplateCode.Value = sFinTemplateCode
                            sParmFinTransactionHeader.Value = .Rows(i).Cells(1).Tag
                            ' The amount cell passes through IsDBNumberNull before being sent as
                            ' Decimal.
                            sParmAmount.Value = IsDBNumberNull(.Rows(i).Cells(2).Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQueryCommandDetail, sParmFinCashFlowTemplateCode, sParmFinTransactionHeader, sParmAmount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveMovementDetail = False
            gclsError.gf_ErrorHandler(ex)
            Exit Function
        End Try
    End Function

    '-- Save Trx_CashFlow_TemplateDetails_Transfer
    Private Function pf_SaveTransferDetail(ByRef sFinTemplateCode As String, _
                                           ByRef dgvTransferInOut As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Writes the transfer grid the same way as the movement writer. Each row showing an
        ' account code is inserted with the account key from Cells(1).Tag and its amount.
        Dim sParmFinCashFlowTemplateCode As SqlParameter
        Dim sParmFinCOACode As SqlParameter
        Dim sParmAmount As SqlParameter

        Dim strSQLQueryCommandDetail As String
        Dim i As Integer

        Try
            pf_SaveTransferDetail = True
            strSQLQueryCommandDetail = "Finproc_Trx_CashFlow_TemplateDetails_TransferInsert"
            sParmFinCashFlowTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            sParmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sParmAmount = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvTransferInOut
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If CStr(.Rows(i).Cells(0).Value) <> "" Then
                            sParmFinCashFlowTemplateCode.Value = sFinTemplateCode
                            sParmFinCOACode.Value = .Rows(i).Cells(1).Tag
                            sParmAmount.Value = IsDBNumberNull(.Rows(i).Cells(2).Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQueryCommandDetail, sParmFinCashFlowTemplateCode, sParmFinCOACode, sParmAmount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveTransferDetail = False
            gclsError.gf_ErrorHandler(ex)
            Exit Function
        End Try
    End Function

    '-- Save Trx_CashFlow_TemplateDetails_IncomeExpenditure
    Private Function pf_SaveIncomeExpenditureDetail(ByRef sFinTemplateCode As String, _
                                                    ByRef dgvNonCashIncome As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Writes the non-cash grid to the income/expenditure detail table. Rows are chosen and
        ' keyed exactly as in the transfer writer.
        Dim sParmFinCashFlowTemplateCode As SqlParameter
        Dim sParmFinCOACode As SqlParameter
        Dim sParmAmount As SqlParameter

        Dim strSQLQueryCommandDetail As String
        Dim i As Integer

        Try
            pf_SaveIncomeExpenditureDetail = True
            strSQLQueryCommandDetail = "Finproc_Trx_CashFlow_TemplateDetails_IncomeExpenditureInsert"
            sParmFinCashFlowTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            sParmFinCOACode = New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            sParmAmount = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvNonCashIncome
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If CStr(.Rows(i).Cells(0).Value) <> "" Then
                            sParmFinCashFlowTemplateCode.Value = sFinTemplateCode
                            sParmFinCOACode.Value = .Rows(i).Cells(1).Tag
                            sParmAmount.Value = IsDBNumberNull(.Rows(i).Cells(2).Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQueryCommandDetail, sParmFinCashFlowTemplateCode, sParmFinCOACode, sParmAmount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveIncomeExpenditureDetail = False
            gclsError.gf_ErrorHandler(ex)
            Exit Function
        End Try
    End Function

    '-- Save Trx_CashFlow_TemplateDetails_MIAcqDisp
    Private Function pf_SaveMIAcqDispDetail(ByRef sFinTemplateCode As String, _
                                            ByRef dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry) As Boolean
        ' Writes the Acq/Disp grid keyed on Fin_CashFlow_Extra_Code. Rows prefilled by the
        ' defaulting overload show a code in cell 0, so they are inserted even if their amount is
        ' still "0".
        Dim sParmFinCashFlowTemplateCode As SqlParameter
        Dim sParmFinCashFlowExtraCode As SqlParameter
        Dim sParmAmount As SqlParameter

        Dim strSQLQueryCommandDetail As String
        Dim i As Integer

        Try
            pf_SaveMIAcqDispDetail = True
            strSQLQueryCommandDetail = "Finproc_Trx_CashFlow_TemplateDetails_MIAcqDispInsert"
            sParmFinCashFlowTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            sParmFinCashFlowExtraCode = New SqlParameter("@Fin_CashFlow_Extra_Code", SqlDbType.Int)
            sParmAmount = New SqlParameter("@Amount", SqlDbType.Decimal)

            With dgvMIAcqDisp
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If CStr(.Rows(i).Cells(0).Value) <> "" Then
                            sParmFinCashFlowTemplateCode.Value = sFinTemplateCode
                            sParmFinCashFlowExtraCode.Value = .Rows(i).Cells(1).Tag
                            sParmAmount.Value = IsDBNumberNull(.Rows(i).Cells(2).Value)

                            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQueryCommandDetail, sParmFinCashFlowTemplateCode, sParmFinCashFlowExtraCode, sParmAmount)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            pf_SaveMIAcqDispDetail = False
            gclsError.gf_ErrorHandler(ex)
            Exit Function
        End Try
    End Function

    '-- Save Trx_CashFlow_TemplateDetails_IncreaseDecrease
    Private Function pf_SaveIncreaseDecreaseDetail(ByRef sFinTemplateCode As String, _
                                                   ByRef cboTransactionDesc As DrateTix.FMerge_LookUp) As Boolean
        ' Always issues exactly one insert, taking the transaction header key from
        ' cboTransactionDesc. There is no row loop and no check for an empty selection.
        Dim sParmFinCashFlowTemplateCode As SqlParameter
        Dim sParmFinTransactionHeaderCode As SqlParameter

        Dim strSQLQueryCommandDetail As String

        Try
            pf_SaveIncreaseDecreaseDetail = True
            strSQLQueryCommandDetail = "Finproc_Trx_CashFlow_TemplateDetails_IncreaseDecreaseInsert"
            sParmFinCashFlowTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            sParmFinTransactionHeaderCode = New SqlParameter("@Fin_TransactionHeaderCode", SqlDbType.Int)

            sParmFinCashFlowTemplateCode.Value = sFinTemplateCode
            sParmFinTransactionHeaderCode.Value = cboTransactionDesc.Text("Fin_TransactionHeaderCode")
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQueryCommandDetail, sParmFinCashFlowTemplateCode, sParmFinTransactionHeaderCode)
        Catch ex As Exception
            pf_SaveIncreaseDecreaseDetail = False
            gclsError.gf_ErrorHandler(ex)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Builds a typed parameter for text queries. For NVarChar, the value goes through
    ''' Convert.ToString, which turns Nothing or DBNull into an empty string and an integer 15 into
    ''' "15". Other types keep the value as given, and SqlClient converts it to the declared type
    ''' when the command runs, so "15" with SqlDbType.Int is sent as 15.
    ''' </summary>
    Private Function pf_NewParameter(ByVal sName As String, ByVal eType As SqlDbType, ByVal oValue As Object) As SqlParameter
        Dim sParm As New SqlParameter(sName, eType)
        If eType = SqlDbType.NVarChar Then
            sParm.Value = Convert.ToString(oValue)
        Else
            sParm.Value = oValue
        End If
        Return sParm
    End Function

    ''' <summary>
    ''' Checks that the chosen sub category belongs to the chosen main category. It reads the sub
    ''' category row and compares its Fin_MainCategoryCode with the main lookup's key. A match gives
    ''' True, and a mismatch, a missing table or an exception gives False. When no sub category row
    ''' is found, the result is never assigned and the Boolean default False is returned.
    ''' </summary>
    Public Function gf_CheckSubText(ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                    ByRef cboSubCat As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim strSQLQuery As String
        Dim dt As DataTable
        Try
            strSQLQuery = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE GroupCode = " & gCompanyCode & _
                        " AND Fin_SubCategoryCode = @Fin_SubCategoryCode"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_SubCategoryCode", SqlDbType.Int, cboSubCat.Text("Fin_SubCategoryCode")))
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' The comparison is between two Object values, so under late binding a
                        ' string key and a numeric column holding the same number compare equal.
                        If cboMainCat.Text("Fin_MainCategoryCode") = dt.Rows(0).Item("Fin_MainCategoryCode") Then
                            gf_CheckSubText = True
                        Else
                            gf_CheckSubText = False
                        End If
                    End If
                    dt = Nothing
                Else
                    gf_CheckSubText = False
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_CheckSubText = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the visible template code for a key within gCompanyCode. It returns an empty string
    ''' when no row matches or any error occurs, and errors are dropped without a message.
    ''' gf_SaveRecord and gf_DeleteRecord use it to put the code into audit entries.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim ds As DataSet
        Dim strSQLQuery As String
        Dim dt As DataTable
        Try
            gf_RetrieveRecord = ""
            ds = New DataSet

            strSQLQuery = "SELECT CashFlow_Template_Code FROM Trx_CashFlow_TemplateMain WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND Fin_CashFlow_Template_Code = @Fin_CashFlow_Template_Code"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_CashFlow_Template_Code", SqlDbType.NVarChar, sFinCode))
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        gf_RetrieveRecord = dt.Rows(0).Item("CashFlow_Template_Code")
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    '--- CashFlow Template
    Public Overloads Function gf_DeleteRecord(ByRef sFinTemplateCode As String, _
                                    ByRef bAll As Boolean, _
                                    ByRef sFormName As String) As Boolean

        ' Deletes a template's detail rows, and with bAll also its main row. With bAll True it
        ' opens and closes its own transaction and writes a Delete audit entry. With bAll False,
        ' as gf_SaveRecord uses it, only the detail procedure runs, inside the caller's
        ' transaction. An empty key exits at once, returning the Boolean default False.
        Dim sParmFinTemplateCode As SqlParameter
        Dim strSQLQuery As String
        Dim sDelTemplate As String
        Try
            sDelTemplate = ""
            If sFinTemplateCode = "" Then Exit Function

            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            sParmFinTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)

            '-- Delete From Trx_CashFlow_TemplateDetails
            strSQLQuery = "Finproc_Trx_CashFlow_TemplateDetails_Delete"
            ' Details are removed first. The main row goes only afterwards and only when bAll is
            ' set.
            sParmFinTemplateCode.Value = sFinTemplateCode
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQuery, sParmFinTemplateCode)


            '-- Delete From Trx_CashFlow_TemplateMain
            If bAll = True Then
                ' The code is read while the main row still exists. After that row is deleted, the
                ' lookup would return an empty string for the audit entry.
                sDelTemplate = gf_RetrieveRecord(sFinTemplateCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sDelTemplate, "", "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If

                strSQLQuery = "Finproc_Trx_CashFlow_TemplateMain_Delete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQuery, sParmFinTemplateCode)
            End If

            If bAll = True Then
                ' Commit happens only when this method opened the transaction. With bAll False,
                ' the caller's transaction stays open for its remaining steps.
                clsConnection.gf_CommitTrans()
            End If
            gf_DeleteRecord = True
        Catch ex As Exception
            ' Rollback happens only when this method opened the transaction. With bAll False, the
            ' False result tells gf_SaveRecord to roll back itself.
            If bAll = True Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex)
            gf_DeleteRecord = False
        End Try
    End Function

#Region "Code for CashFlow Template Batch Entry"

    ''' <summary>
    ''' Prepares the batch screen. It copies the cash flow year type into
    ''' pgCashFlowTransactionYearType and the label, fills the period lookup, clears and configures
    ''' the group and entity lookups, lists templates through gf_FilteringDatagrid, and gives the
    ''' batch lookup the batch names already saved for the company. Errors are only reported.
    ''' </summary>
    Public Function gf_IntializeBatchForm(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                          ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                          ByRef lblFromPeriod As Label, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Try
            Dim strSQLSelect As String
            Dim strSQLWhere As String
            Dim strSQLOrderBy As String

            pgCashFlowTransactionYearType = gTransactionCashFlowYearType

            '-- Retrieve Period by CashFlowTransactionYearType
            gf_retrieveCashFlowLookUpPeriod(cboPeriod, "")

            lblFromPeriod.Text = pgCashFlowTransactionYearType

            '2013 CashFlow Enhancement Group and Entity
            cboGroup.Text = ""

            With cboGroup
                .ConnectionString = clsConnection.strConnection
                strSQLSelect = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                strSQLWhere = "WHERE M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True'"
                strSQLOrderBy = "ORDER BY M_Entity_Details.Description"
                .SetQuerry = strSQLSelect
                .WhereClause = strSQLWhere
                .OrderBy = strSQLOrderBy
                .ReturnValue = "Description"
            End With

            cboEntity.Text = ""

            ' The group and entity lookups use the same queries as on the single-template screen,
            ' so keys read from either screen refer to the same entities.
            With cboEntity
                .ConnectionString = clsConnection.strConnection
                strSQLSelect = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
                strSQLWhere = "WHERE Group_Code='" & gCompanyCode & "'"
                strSQLOrderBy = "ORDER BY Description"
                .SetQuerry = strSQLSelect
                .WhereClause = strSQLWhere
                .OrderBy = strSQLOrderBy
                .ReturnValue = "Description"

                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With

            Call gf_FilteringDatagrid(dgvDetails, cboGroup, cboEntity)

            cboBatch.Text = ""

            '-- Batch names already saved
            With cboBatch
                .ConnectionString = clsConnection.strConnection
                ' gf_SaveRecordBatch stores one Trx_CashFlow_Default row per ticked template, so
                ' DISTINCT reduces that to one entry per batch name.
                strSQLSelect = "SELECT DISTINCT BatchName AS Description FROM Trx_CashFlow_Default WITH (NOLOCK)"
                strSQLWhere = "WHERE GroupCode='" & gCompanyCode & "'"
                .SetQuerry = strSQLSelect
                .WhereClause = strSQLWhere

                .ReturnValue = "Description"
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    Public Function gf_ValidateBatch(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                                     ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                     ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                     ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                     ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboBatchName As DrateTix.FMerge_LookUp, _
                                     Optional ByVal Type As String = "Save") As Boolean

        Dim i As Integer
        Dim iSelectY As Integer

        Try
            ErrorProvider.Clear()
            gf_ValidateBatch = True

            '-- Validate Batch Name
            If Type = "Save" Then
                If cboBatchName.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("InvalidBatchName"))
                    Return False
                End If

                ' The limit counts the untrimmed text, so trailing spaces count toward the 255
                ' characters.
                If cboBatchName.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatchName, clsError.resourcesError.GetString("Max255Char"))
                    Return False
                End If
            End If

            '-- Validate Period
            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                Return False
            End If

            '-- Validate Group or Entity
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                Return False
            End If

            '-- Validate Select
            iSelectY = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' CBool reads the Select cell, and the scan stops at the first tick
                        ' because one is enough.
                        If CBool(.Rows(i).Cells("Select").Value) = True Then
                            iSelectY = iSelectY + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            '-- Allow Save All Once
            If iSelectY = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                Return False
            End If

            Return gf_ValidateBatch

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatch = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces a batch in one transaction. If the name already exists, a Delete is audited. The
    ''' default-delete procedure then runs for the group, entity, batch name and period. If any row
    ''' is ticked, an Insert is audited and one Trx_CashFlow_Default row is inserted per ticked
    ''' template with the nine interco flags. The parameters are filled once and reused for every
    ''' call, with only the template key changing per row. Exceptions roll back and return False.
    ''' </summary>
    Public Function gf_SaveRecordBatch(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                       ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                       ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                       ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                       ByRef strBatchName As String, _
                                       ByRef sFormName As String, _
                                       ByRef chkIntercoCF1 As CheckBox, _
                                       ByRef chkIntercoCF2 As CheckBox, _
                                       ByRef chkIntercoCF3 As CheckBox, _
                                       ByRef chkIntercoCF4 As CheckBox, _
                                       ByRef chkIntercoCF5 As CheckBox, _
                                       ByRef chkIntercoCF6 As CheckBox, _
                                       ByRef chkIntercoCF7 As CheckBox, _
                                       ByRef chkIntercoCF8 As CheckBox, _
                                       ByRef chkIntercoCF9 As CheckBox) As Boolean

        Dim sParmGroupCode As SqlParameter
        Dim sParmBatchName As SqlParameter
        Dim sParmPeriodCode As SqlParameter
        Dim sParmEntityCode As SqlParameter
        Dim sParmSubGroupCode As SqlParameter
        Dim sParmTemplateCode As SqlParameter
        Dim sParmIntercoCF1 As SqlParameter
        Dim sParmIntercoCF2 As SqlParameter
        Dim sParmIntercoCF3 As SqlParameter
        Dim sParmIntercoCF4 As SqlParameter
        Dim sParmIntercoCF5 As SqlParameter
        Dim sParmIntercoCF6 As SqlParameter
        Dim sParmIntercoCF7 As SqlParameter
        Dim sParmIntercoCF8 As SqlParameter
        Dim sParmIntercoCF9 As SqlParameter

        Dim strSQLQuery As String
        Dim iRowCount As Integer
        Dim i As Integer

        Try

            '-- Initialize all the parameter in trx_CashFlow_Template_Code
            sParmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParmSubGroupCode = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sParmEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            sParmBatchName = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sParmPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            sParmTemplateCode = New SqlParameter("@FinCFTemCode", SqlDbType.Int)

            sParmIntercoCF1 = New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            sParmIntercoCF2 = New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            sParmIntercoCF3 = New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            sParmIntercoCF4 = New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            sParmIntercoCF5 = New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            sParmIntercoCF6 = New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            sParmIntercoCF7 = New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            sParmIntercoCF8 = New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            sParmIntercoCF9 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)

            strSQLQuery = "Finproc_Trx_CashFlow_DefaultDelete"

            clsConnection.gf_BeginTrans()

            sParmGroupCode.Value = gCompanyCode
            sParmSubGroupCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            sParmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            sParmBatchName.Value = strBatchName
            sParmPeriodCode.Value = cboPeriod.Text("Fin_Period_Code")
            ' Each interco flag is sent as a Bit taken from its checkbox, and the same nine values
            ' go with every inserted template.
            sParmIntercoCF1.Value = chkIntercoCF1.Checked
            sParmIntercoCF2.Value = chkIntercoCF2.Checked
            sParmIntercoCF3.Value = chkIntercoCF3.Checked
            sParmIntercoCF4.Value = chkIntercoCF4.Checked
            sParmIntercoCF5.Value = chkIntercoCF5.Checked
            sParmIntercoCF6.Value = chkIntercoCF6.Checked
            sParmIntercoCF7.Value = chkIntercoCF7.Checked
            sParmIntercoCF8.Value = chkIntercoCF8.Checked
            sParmIntercoCF9.Value = chkIntercoCF9.Checked

            '-- Audit the removal of an existing batch
            If gf_RetrieveDeleteRecord(strBatchName) = 1 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecordBatch = False
                    Exit Function
                End If
            End If

            '-- Delete From Trx_Cash_Flow_Default
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQuery, sParmGroupCode, sParmSubGroupCode, sParmEntityCode, sParmBatchName, sParmPeriodCode)
            iRowCount = 0

            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' This first pass only finds whether any row is ticked, so the Insert
                        ' audit is written once per save rather than once per template.
                        If .Rows(i).Cells("Select").Value = True Then
                            iRowCount = iRowCount + 1
                            Exit For
                        End If
                    Next
                End If
            End With

            '-- Allow Save all once
            If iRowCount <> 0 Then
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    gf_SaveRecordBatch = False
                    Exit Function
                End If

                '-- Insert data into Trx_CashFlow_Default
                strSQLQuery = "Finproc_Trx_CashFlow_DefaultInsert"

                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then
                                ' The hidden key column of the filtered grid supplies the template
                                ' key for each ticked row.
                                sParmTemplateCode.Value = .Rows(i).Cells("Fin_CashFlow_Template_Code").Value
                                '-- Insert into Trx_CashFlow_Default
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strSQLQuery, sParmGroupCode, sParmSubGroupCode, sParmEntityCode, sParmBatchName, sParmPeriodCode, _
                                                                                sParmTemplateCode, _
                                                                                sParmIntercoCF1, sParmIntercoCF2, sParmIntercoCF3, sParmIntercoCF4, sParmIntercoCF5, sParmIntercoCF6, sParmIntercoCF7, sParmIntercoCF8, sParmIntercoCF9)

                            End If
                        Next
                    End If
                End With
            End If

            clsConnection.gf_CommitTrans()
            gf_SaveRecordBatch = True

        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            gf_SaveRecordBatch = False
        End Try
    End Function

    ''' <summary>
    ''' Loads a saved batch by the text in cboBatch. With bIsValidatedData it only reports whether
    ''' the batch has rows. Otherwise it restores the group, entity and interco flags from the first
    ''' row, rebuilds the grid for that group and entity, ticks the templates in the batch, and
    ''' hides every row left unticked. A batch name with no rows exits before the grid is touched.
    ''' </summary>
    Public Function gf_RetrieveBatchRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                           ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                           ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                           ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                           ByRef cboBatch As DrateTix.FMerge_LookUp, _
                                           ByRef chkIntercoCF1 As CheckBox, _
                                           ByRef chkIntercoCF2 As CheckBox, _
                                           ByRef chkIntercoCF3 As CheckBox, _
                                           ByRef chkIntercoCF4 As CheckBox, _
                                           ByRef chkIntercoCF5 As CheckBox, _
                                           ByRef chkIntercoCF6 As CheckBox, _
                                           ByRef chkIntercoCF7 As CheckBox, _
                                           ByRef chkIntercoCF8 As CheckBox, _
                                           ByRef chkIntercoCF9 As CheckBox, _
                                           ByRef chkExcludeAll As CheckBox, _
                                           ByRef chkAll As CheckBox, _
                                           Optional ByRef bBatchValidate As Boolean = False, _
                                           Optional ByRef chkShowAll As CheckBox = Nothing, _
                                           Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim ds As DataSet
        Dim dt As DataTable

        Dim sParmGroupCode As SqlParameter
        Dim sParmBatch As SqlParameter

        Dim strSQLQuery As String

        Dim dr() As DataRow
        Dim iDtv As Integer
        Dim i As Integer

        Try
            '-- CashFlow Template Default Code
            sParmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParmBatch = New SqlParameter("@BatchName", SqlDbType.NVarChar, 255)

            strSQLQuery = "Finproc_Trx_CashFlow_DefaultSelect"
            sParmGroupCode.Value = gCompanyCode
            sParmBatch.Value = cboBatch.Text

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQLQuery, sParmGroupCode, sParmBatch)

            If bIsValidatedData = True Then
                If ds.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveBatchRecord = True
                    Exit Function
                Else
                    gf_RetrieveBatchRecord = False
                    Exit Function
                End If
            Else

                If ds.Tables(0).Rows.Count > 0 Then
                    '-- Click back the Select Group and Entity
                    dt = ds.Tables(0)
                    ' ToString is applied before IsDBStrNull, so a NULL key reaches ReturnID as an
                    ' empty string.
                    cboGroup.ReturnID(IsDBStrNull(dt.Rows(0).Item("SubGroupCode").ToString), "Fin_Entity_Main_Code")

                    cboEntity.ReturnID(IsDBStrNull(dt.Rows(0).Item("EntityCode").ToString), "Fin_Entity_Main_Code")

                    If chkShowAll IsNot Nothing Then
                        chkShowAll.Checked = False
                    End If
                    chkAll.Checked = False

                    ' bBatchValidate is passed by reference, so setting it tells the caller that a
                    ' stored batch has been loaded.
                    bBatchValidate = True

                    ' When all nine flags are set, only chkExcludeAll is checked. The individual
                    ' boxes are written only in the Else branch, so when all nine are set they
                    ' keep whatever state they had.
                    If ds.Tables(0).Rows(0).Item("IntercoCF1") = True And ds.Tables(0).Rows(0).Item("IntercoCF2") = True _
                    And ds.Tables(0).Rows(0).Item("IntercoCF3") = True And ds.Tables(0).Rows(0).Item("IntercoCF4") = True _
                    And ds.Tables(0).Rows(0).Item("IntercoCF5") = True And ds.Tables(0).Rows(0).Item("IntercoCF6") = True _
                    And ds.Tables(0).Rows(0).Item("IntercoCF7") = True And ds.Tables(0).Rows(0).Item("IntercoCF8") = True _
                    And ds.Tables(0).Rows(0).Item("IntercoCF9") = True Then

                        chkExcludeAll.Checked = True

                    Else
                        chkExcludeAll.Checked = False
                        chkIntercoCF1.Checked = ds.Tables(0).Rows(0).Item("IntercoCF1")
                        chkIntercoCF2.Checked = ds.Tables(0).Rows(0).Item("IntercoCF2")
                        chkIntercoCF3.Checked = ds.Tables(0).Rows(0).Item("IntercoCF3")
                        chkIntercoCF4.Checked = ds.Tables(0).Rows(0).Item("IntercoCF4")
                        chkIntercoCF5.Checked = ds.Tables(0).Rows(0).Item("IntercoCF5")
                        chkIntercoCF6.Checked = ds.Tables(0).Rows(0).Item("IntercoCF6")
                        chkIntercoCF7.Checked = ds.Tables(0).Rows(0).Item("IntercoCF7")
                        chkIntercoCF8.Checked = ds.Tables(0).Rows(0).Item("IntercoCF8")
                        chkIntercoCF9.Checked = ds.Tables(0).Rows(0).Item("IntercoCF9")
                    End If
                Else
                    Exit Function
                End If
            End If

            '-- Filtering Datagrid
            Call gf_FilteringDatagrid(dgvDetail, cboGroup, cboEntity)

            ' The grid is rebuilt for the restored group and entity before rows are ticked,
            ' because rebuilding clears all columns and the Select values with them.
            If dgvDetail.Rows.Count > 0 And ds.Tables(0).Rows.Count > 0 Then
                For i = 0 To dgvDetail.Rows.Count - 1
                    ' The template key is added to the filter unquoted. A grid row holding 12
                    ' matches batch rows whose Fin_CashFlow_Template_Code is 12.
                    dr = dt.Select("Fin_CashFlow_Template_Code=" & dgvDetail.Rows(i).Cells("Fin_CashFlow_Template_Code").Value & "")

                    If dr.Length > 0 Then
                        dgvDetail.Rows(i).Cells("Select").Value = True
                        ' cboBatch is set again from each matched row, so its text ends up as the
                        ' name stored for the batch.
                        cboBatch.Text = dr(0).Item("BatchName").ToString
                    End If
                Next
            End If

            If ds.Tables(0).Rows.Count > 0 Then
                For iDtv = 0 To dgvDetail.RowCount - 1
                    '20080818
                    Dim bValue As Boolean
                    ' Rows stay visible only when ticked. With a batch holding templates 5 and 9
                    ' and a grid listing 5, 7 and 9, rows 5 and 9 stay visible and row 7 is
                    ' hidden.
                    bValue = (dgvDetail.Rows(iDtv).Cells("Select").Value = False)

                    If bValue = True Then
                        dgvDetail.Rows(iDtv).Visible = False
                    Else
                        dgvDetail.Rows(iDtv).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Lists the company's templates for the chosen group and entity as returned by the
    ''' Batch_InitializeDGV procedure, then lays out the grid. Key columns are hidden, text columns
    ''' are made read-only, and Progress, Status and a Select checkbox column are added. The batch
    ''' validate, save and retrieve methods read these added columns by name.
    ''' </summary>
    Public Function gf_FilteringDatagrid(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                          ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
        Dim ds As DataSet
        Dim strSQLQuery As String

        Dim sParmFinGroup As SqlParameter
        Dim sParmFinSubGroup As SqlParameter
        Dim sParmFinEntity As SqlParameter

        Try
            ds = New DataSet
            strSQLQuery = "Finproc_Trx_CashFlow_Batch_InitializeDGV"

            sParmFinGroup = New SqlParameter("@FinGroup", SqlDbType.Int)
            sParmFinSubGroup = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sParmFinEntity = New SqlParameter("@EntityCode", SqlDbType.Int)

            sParmFinGroup.Value = gCompanyCode
            sParmFinSubGroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
            sParmFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")

            '-- Query Cashflow Batch and define the dataset
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQLQuery, sParmFinGroup, sParmFinSubGroup, sParmFinEntity)

            '--- Define Checkbox in Cashflow Grid
            Dim checkboxColumn As New DataGridViewCheckBoxColumn

            With checkboxColumn
                .HeaderText = "Select"
                .Name = "Select"
                ' With ThreeState False, the cell holds only True or False, which the batch
                ' methods compare with True.
                .ThreeState = False
                .ReadOnly = False
            End With

            '-- Cashflow Filtering Function
            With dgvDetails
                ' Clearing removes the Progress, Status and Select columns left by an earlier
                ' call. A failure here is ignored so that the rebinding below still runs.
                Try
                    .Columns.Clear()
                Catch ex As Exception
                End Try

                .DataSource = ds.Tables(0)
                .Refresh()

                '-- Hide Columns PK at Cashflow DataGridView
                .Columns("Fin_CashFlow_Template_Code").Visible = False

                .Columns("Fin_SubCategoryCode").Visible = False
                .Columns("Fin_MainCategoryCode").Visible = False
                .Columns("SubGroup_Code").Visible = False
                .Columns("Entity_Code").Visible = False

                '-- Translate Columns Header Text
                .Columns("Group_Name").HeaderText = "Group (CF Template)"
                .Columns("Group_Name").ReadOnly = True
                .Columns("Entity_Name").HeaderText = "Entity (CF Template)"
                .Columns("Entity_Name").ReadOnly = True
                .Columns("MainCatDescription").HeaderText = "Main Category"
                .Columns("MainCatDescription").ReadOnly = True
                .Columns("SubCatDescription").HeaderText = "Sub Category"
                .Columns("SubCatDescription").ReadOnly = True
                .Columns("CashFlow_Template_Code").HeaderText = "Template Code"
                .Columns("CashFlow_Template_Code").ReadOnly = True
                .Columns("Description").ReadOnly = True
                ' Inserting at 11 and 12 and then adding at 13 assumes the procedure returns
                ' exactly the eleven columns named above: five hidden keys and six text columns.
                ' An extra column would move Select away from index 13, which is set by number
                ' below.
                .Columns.Insert(11, New DrateTix.FMerge_DataGridViewEntry.ProgressColumn)
                .Columns.Item(11).HeaderText = "Progress"
                .Columns.Item(11).Name = "Progress"
                .Columns.Item(11).ReadOnly = True
                '-- CashFlow Template Enhancement - 069 List
                .Columns.Insert(12, New DrateTix.FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns.Item(12).HeaderText = "Status"
                .Columns.Item(12).Name = "Status"
                .Columns.Item(12).ReadOnly = True

                .Columns.Add(checkboxColumn)
                .Columns.Item(13).ReadOnly = False

                ' Fixed pixel widths are used here, unlike the header-length widths of the
                ' single-template grids.
                .Columns("Group_Name").Width = 120
                .Columns("Entity_Name").Width = 120
                .Columns("MainCatDescription").Width = 100
                .Columns("SubCatDescription").Width = 150
                .Columns("CashFlow_Template_Code").Width = 80
                .Columns("Description").Width = 150

                .Columns("Progress").Width = 65
                .Columns("Status").Width = 150
                .Columns.Item(13).Width = 45
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Checks one batch grid row before processing. It looks in Trx_CashFlow_Main for an existing
    ''' entry with the same sub category and period, for the chosen group or, when no group is set,
    ''' for the chosen entity. If an entry exists and chkOverwrite is not checked, a message is
    ''' written into the row's Status cell, the cell is coloured, and False is returned. With
    ''' chkOverwrite checked, or with no entry, the result is True.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, _
                                 ByRef iRow As Integer, _
                                 ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                 ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                 ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                 ByRef sFinSubCatCode As String, _
                                 ByRef chkOverwrite As CheckBox) As Boolean

        '-- Batch Class condition validation

        Dim strSQLQuery As String
        Dim ds As DataSet
        Dim sParmEntityCode As SqlParameter

        Try
            gf_Validate = True

            '-- Validate if group code or entity code is not empty, return the data
            If cboGroup.Text <> "" Then
                ' With a group, a match needs SubGroup_Code equal to the group and Entity_Code
                ' null or 0. Without a group, it needs SubGroup_Code null or 0 and Entity_Code
                ' equal to the entity. For example, group 7 matches a row with SubGroup_Code 7 and
                ' Entity_Code NULL but not one with Entity_Code 3. In this branch @EntityCode
                ' carries the group key.
                strSQLQuery = "SELECT * FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & _
                                "' AND       ISNULL(SubGroup_Code,0) = ISNULL(@EntityCode,0) AND       ISNULL(Entity_Code,0) = ISNULL(" & 0 & ",0) AND       Fin_SubCategoryCode = @Fin_SubCategoryCode" & _
                                " AND       Fin_Period_Code = @Fin_Period_Code"
                sParmEntityCode = pf_NewParameter("@EntityCode", SqlDbType.Int, cboGroup.Text("Fin_Entity_Main_Code"))
            Else
                strSQLQuery = "SELECT * FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & _
                                "' AND       ISNULL(SubGroup_Code,0) = ISNULL(" & 0 & ",0) AND       ISNULL(Entity_Code,0) = ISNULL(@EntityCode,0) AND       Fin_SubCategoryCode = @Fin_SubCategoryCode" & _
                                " AND       Fin_Period_Code = @Fin_Period_Code"
                sParmEntityCode = pf_NewParameter("@EntityCode", SqlDbType.Int, cboEntity.Text("Fin_Entity_Main_Code"))
            End If

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, sParmEntityCode, _
                                                                pf_NewParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, sFinSubCatCode), _
                                                                pf_NewParameter("@Fin_Period_Code", SqlDbType.NVarChar, cboPeriod.Text("Fin_Period_Code")))
            With ds
                If .Tables.Count > 0 Then
                    Dim dt As DataTable = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        If chkOverwrite.Checked = False Then
                            ' The message goes into the grid row rather than the ErrorProvider, so
                            ' each failing template shows its own status next to its Progress
                            ' cell.
                            dgvDetail.Rows(iRow).Cells("Status").Value = clsError.resourcesError.GetString("ErrEntryExists")
                            dgvDetail.Rows(iRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            Return False
                        End If
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when any Trx_CashFlow_Default row has this batch name for GroupId, and 0
    ''' otherwise. Errors also give 0, without a message.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String) As Integer
        Dim ds As DataSet
        Dim dt As DataTable

        Dim strSQLQuery As String

        Try
            ds = New DataSet
            gf_RetrieveDeleteRecord = 0
            strSQLQuery = "SELECT COUNT(*) as NoOfBatch FROM Trx_CashFlow_Default WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchName = @BatchName "

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@BatchName", SqlDbType.NVarChar, sBatchName))

            If ds.Tables.Count > 0 Then
                dt = ds.Tables(0)
                If dt.Rows.Count > 0 Then
                    Dim iNoOfBatch As Integer = dt.Rows(0).Item("NoOfBatch")
                    If iNoOfBatch > 0 Then
                        gf_RetrieveDeleteRecord = 1
                    Else
                        gf_RetrieveDeleteRecord = 0
                    End If
                End If
            End If

        Catch ex As Exception
            gf_RetrieveDeleteRecord = 0
        End Try

    End Function

    ''' <summary>
    ''' Returns True at the first row with Select ticked. An empty grid, no ticks or an error give
    ''' False.
    ''' </summary>
    Public Function gf_ValidateCopy(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim i As Integer

        Try
            gf_ValidateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If .Cells("Select").Value = True Then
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
    ''' Runs Movement_CashFlow_Template for the chosen group or entity, period and interco flags,
    ''' and hands the result back through lDataSet. The result must hold exactly four tables, which
    ''' are renamed by position so later code can find them by name. Any other count sets
    ''' blnContinue to False with a fixed message and returns False. An exception returns False with
    ''' the exception text and leaves blnContinue as it was.
    ''' </summary>
    Public Function gf_ProcessBatchData(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef chkIntercoCF1 As CheckBox, _
                                        ByRef chkIntercoCF2 As CheckBox, _
                                        ByRef chkIntercoCF3 As CheckBox, _
                                        ByRef chkIntercoCF4 As CheckBox, _
                                        ByRef chkIntercoCF5 As CheckBox, _
                                        ByRef chkIntercoCF6 As CheckBox, _
                                        ByRef chkIntercoCF7 As CheckBox, _
                                        ByRef chkIntercoCF8 As CheckBox, _
                                        ByRef chkIntercoCF9 As CheckBox, _
                                        ByRef lDataSet As DataSet, _
                                        ByRef blnContinue As Boolean, _
                                        ByRef sErrorMsg As String) As Boolean

        Dim i As Integer

        Dim sParmGroup As SqlParameter
        Dim sParmEntity As SqlParameter
        Dim sParmIsGroup As SqlParameter
        Dim sParmPeriod As SqlParameter
        Dim sParmIntercoCF1 As SqlParameter
        Dim sParmIntercoCF2 As SqlParameter
        Dim sParmIntercoCF3 As SqlParameter
        Dim sParmIntercoCF4 As SqlParameter
        Dim sParmIntercoCF5 As SqlParameter
        Dim sParmIntercoCF6 As SqlParameter
        Dim sParmIntercoCF7 As SqlParameter
        Dim sParmIntercoCF8 As SqlParameter
        Dim sParmIntercoCF9 As SqlParameter

        Try
            gf_ProcessBatchData = True

            sParmGroup = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParmEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            sParmIsGroup = New SqlParameter("@IsGroup", SqlDbType.Bit)
            sParmPeriod = New SqlParameter("@FinPeriod", SqlDbType.Int)
            sParmIntercoCF1 = New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            sParmIntercoCF2 = New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            sParmIntercoCF3 = New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            sParmIntercoCF4 = New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            sParmIntercoCF5 = New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            sParmIntercoCF6 = New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            sParmIntercoCF7 = New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            sParmIntercoCF8 = New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            sParmIntercoCF9 = New SqlParameter("@IntercoCF9", SqlDbType.Bit)

            ' GroupId fills @GroupCode. @EntityCode holds either the group key or the entity key,
            ' and @IsGroup tells the procedure which one; the group wins when both are filled.
            sParmGroup.Value = GroupId

            If cboGroup.Text.Trim <> "" Then
                sParmEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sParmIsGroup.Value = True
            Else
                sParmEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sParmIsGroup.Value = False
            End If

            sParmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            sParmIntercoCF1.Value = chkIntercoCF1.Checked
            sParmIntercoCF2.Value = chkIntercoCF2.Checked
            sParmIntercoCF3.Value = chkIntercoCF3.Checked
            sParmIntercoCF4.Value = chkIntercoCF4.Checked
            sParmIntercoCF5.Value = chkIntercoCF5.Checked
            sParmIntercoCF6.Value = chkIntercoCF6.Checked
            sParmIntercoCF7.Value = chkIntercoCF7.Checked
            sParmIntercoCF8.Value = chkIntercoCF8.Checked
            sParmIntercoCF9.Value = chkIntercoCF9.Checked

            '-- Return dataset used to populate datagrid
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Movement_CashFlow_Template", _
                                                                                sParmGroup, sParmEntity, sParmIsGroup, sParmPeriod, _
                                                                                sParmIntercoCF1, sParmIntercoCF2, sParmIntercoCF3, sParmIntercoCF4, sParmIntercoCF5, sParmIntercoCF6, sParmIntercoCF7, sParmIntercoCF8, sParmIntercoCF9)

            With lDataSet
                If .Tables.Count > 0 Then
                    ' Positions map to names as follows: table 0 becomes dtExportCFMov, 1
                    ' dtExportCFTrf, 2 dtExportCFNonCash and 3 dtExportCFForex.
                    If .Tables.Count = 4 Then
                        For i = 0 To .Tables.Count - 1
                            If i = 0 Then
                                .Tables(i).TableName = "dtExportCFMov"
                            End If
                            If i = 1 Then
                                .Tables(i).TableName = "dtExportCFTrf"
                            End If
                            If i = 2 Then
                                .Tables(i).TableName = "dtExportCFNonCash"
                            End If
                            If i = 3 Then
                                .Tables(i).TableName = "dtExportCFForex"
                            End If
                        Next
                    Else
                        blnContinue = False
                        sErrorMsg = "Error occur while process cash flow template data"
                        Return False
                    End If
                Else
                    blnContinue = False
                    sErrorMsg = "Error occur while process cash flow template data"
                    Return False
                End If
            End With

        Catch ex As Exception
            gf_ProcessBatchData = False
            sErrorMsg = ex.Message
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Asks clsData whether the user's group may save the form named by sCode (blnIsSave True, the
    ''' default) or delete it. An exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, Optional ByRef blnIsSave As Boolean = True) As Boolean
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sCode, clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sCode, clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Asks clsData whether the user's group may run the batch process for the form named by sCode.
    ''' An exception is reported and gives False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sCode, clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function

    ''' <summary>
    ''' Check run before deleting a template. An empty key fails at once. Otherwise the private
    ''' overload returns a count from the DeleteValidated procedure, and any count above 0 shows the
    ''' LevelThreeFour message and returns False. A failing call also returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sFinTemplateCode As String) As Boolean
        Dim iCountValidated As Integer
        Try
            gf_Validate = True
            If sFinTemplateCode = "" Then
                gf_Validate = False
                Exit Function
            End If
            iCountValidated = 0
            If gf_Validate(sFinTemplateCode, iCountValidated) = False Then
                gf_Validate = False
                Exit Function
            End If
            If iCountValidated > 0 Then
                gclsError.gf_ErrorHandler("LevelThreeFour", MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error, False)
                gf_Validate = False
                Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    Private Overloads Function gf_Validate(ByRef sFinTemplateCode As String, _
                                    ByRef iCountValidated As Integer) As Boolean
        Dim sParmFinTemplateCode As SqlParameter
        Dim sParmGroupCode As SqlParameter
        Dim sParmCountValidated As SqlParameter
        Dim strSQLQuery As String

        Try
            gf_Validate = True
            strSQLQuery = "Finproc_Trx_CashFlow_TemplateMain_DeleteValidated"

            sParmFinTemplateCode = New SqlParameter("@Fin_CashFlow_Template_Code", SqlDbType.Int)
            sParmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            sParmCountValidated = New SqlParameter("@iCountValidated", SqlDbType.Int)

            sParmFinTemplateCode.Value = sFinTemplateCode
            sParmGroupCode.Value = GroupId
            sParmCountValidated.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, strSQLQuery, sParmFinTemplateCode, sParmGroupCode, sParmCountValidated)

            ' CInt needs the procedure to set the output. A DBNull value raises here and lands in
            ' the catch, which returns False.
            iCountValidated = CInt(sParmCountValidated.Value)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_Validate = False
        End Try
    End Function

    '-- Default the Cash Flow Movement, Main Interface Entry and Increase/Decrease by Sub Category
    Public Overloads Function gf_IntializeForm(ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                     ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                     ByRef dgvCashFlowMovement As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef dgvMIAcqDisp As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboTransactionDesc As DrateTix.FMerge_LookUp) As Boolean
        ' Prefills the entry grids when a sub category is chosen. The movement grid gets every
        ' shown transaction header of the sub category except those under header 2. The Acq/Disp
        ' grid gets M_CashFlow_Extra rows picked by main category. cboTransactionDesc is set to
        ' the first header-2 transaction of the sub category. Amounts start at "0", and any
        ' exception returns False without a message.
        Dim i As Integer
        Dim ds As DataSet
        Dim sExtraFilter As String
        Dim sExDiffSubCat As String
        Dim sRetainedSubCat As String
        Dim sSubCatCode As String
        Dim sMainCatCode As String
        Dim strSQLQuery As String

        Try
            gf_IntializeForm = True
            ' The branching below uses MainCategoryCode, the code column of the main lookup, while
            ' the sub category is matched by its key Fin_SubCategoryCode.
            sMainCatCode = cboMainCat.Text("MainCategoryCode")
            sSubCatCode = cboSubCat.Text("Fin_SubCategoryCode")
            ds = New DataSet

            '-- Cash Flow Movement of the Sub Category
            strSQLQuery = "SELECT A.Fin_HeaderCode, C.Description AS HeaderDesc, A.Fin_TransactionHeaderCode, A.Description " & _
                    "FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) INNER JOIN M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                    "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                    "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON A.Fin_HeaderCode = C.Fin_HeaderCode " & _
                    "WHERE GroupCode = '" & GroupId & "' AND A.Fin_HeaderCode <> 2 AND " & _
                    "      Fin_SubCategoryCode = @Fin_SubCategoryCode AND Show='True' ORDER BY TransactionHeaderCode"
            ' The sub category is bound as NVarChar, and header key 2 is excluded so it appears
            ' only in cboTransactionDesc.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, sSubCatCode))
            dgvCashFlowMovement.Rows.Clear()
            Dim dt As DataTable
            Dim dr As DataRow

            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' All matching headers become rows at once, each with amount "0", so the
                        ' user edits amounts instead of picking headers.
                        dgvCashFlowMovement.Rows.Add(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            With dgvCashFlowMovement.Rows(i)
                                dr = dt.Rows(i)
                                .Cells(0).Value = dr("HeaderDesc")
                                .Cells(1).Value = dr("Description")
                                .Cells(0).Tag = dr("Fin_HeaderCode")
                                .Cells(1).Tag = dr("Fin_TransactionHeaderCode")
                                .Cells(2).Value = "0"
                            End With
                            dr = Nothing
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            '-- Sub Category of Retained Earning and Exchange Difference
            sRetainedSubCat = ""
            sExDiffSubCat = ""
            ' The sub categories of the accounts held in gRetainedEarning and gExDiff are looked
            ' up so that, for main category 4, the extra code list can depend on which of the two
            ' the chosen sub category is.
            strSQLQuery = "SELECT Fin_SubCategoryCode FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_COA_Code = '" & gRetainedEarning & "'"
            ds = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        sRetainedSubCat = dt.Rows(0).Item("Fin_SubCategoryCode")
                    End If
                    dt = Nothing
                End If
            End With

            strSQLQuery = "SELECT Fin_SubCategoryCode FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND Fin_COA_Code = '" & gExDiff & "'"
            ds = clsConnection.gf_ExecuteDataset(strSQLQuery)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        sExDiffSubCat = dt.Rows(0).Item("Fin_SubCategoryCode")
                    End If
                    dt = Nothing
                End If
            End With

            '-- Main Interface Entry by Main Category
            sExtraFilter = ""
            ' For main category 4, the first code list is used when the sub category is the
            ' retained earnings account's, the second when it is the exchange difference
            ' account's, checked in that order, and otherwise only code '0'. Main category 5 gets
            ' all its extra rows, and any other main category gets only code '0' of that category.
            Select Case sMainCatCode
                Case "4"
                    If sRetainedSubCat = sSubCatCode Then
                        sExtraFilter = " AND CashFlow_Extra_Code IN ('11', '15', '21', '24', '29', '32', '37', '42', '47') "
                    ElseIf sExDiffSubCat = sSubCatCode Then
                        sExtraFilter = " AND CashFlow_Extra_Code IN ('18', '19', '20', '22', '28', '34', '35', '36', '38') "
                    Else
                        sExtraFilter = " AND CashFlow_Extra_Code IN ('0') "
                    End If
                    strSQLQuery = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, A.Description FROM M_CashFlow_Extra A WITH (NOLOCK) WHERE A.MainCategoryCode = '4' " & sExtraFilter & "ORDER BY CashFlow_Extra_Code"
                Case "5"
                    strSQLQuery = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description FROM M_CashFlow_Extra WITH (NOLOCK) WHERE MainCategoryCode = '5' ORDER BY CashFlow_Extra_Code"
                Case Else
                    strSQLQuery = "SELECT Fin_CashFlow_Extra_Code, CashFlow_Extra_Code, Description FROM M_CashFlow_Extra WITH (NOLOCK) WHERE MainCategoryCode = @MainCategoryCode AND CashFlow_Extra_Code IN ('0') ORDER BY CashFlow_Extra_Code"
            End Select

            ds.Dispose()
            ' @MainCategoryCode is passed every time but used only by the Case Else query.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@MainCategoryCode", SqlDbType.NVarChar, sMainCatCode))
            ' The Acq/Disp grid is cleared even when no extra rows are returned, so a switch of
            ' sub category leaves no rows from the previous choice.
            dgvMIAcqDisp.Rows.Clear()
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        dgvMIAcqDisp.Rows.Add(dt.Rows.Count)
                        For i = 0 To dt.Rows.Count - 1
                            With dgvMIAcqDisp.Rows(i)
                                dr = dt.Rows(i)
                                .Cells(0).Value = dr("CashFlow_Extra_Code")
                                .Cells(1).Value = dr("Description")
                                .Cells(0).Tag = dr("Fin_CashFlow_Extra_Code")
                                .Cells(1).Tag = dr("Fin_CashFlow_Extra_Code")
                                .Cells(2).Value = "0"
                            End With
                            dr = Nothing
                        Next
                    End If
                    dt = Nothing
                End If
            End With

            '-- Increase / Decrease Transaction Description
            cboTransactionDesc.Text = ""
            strSQLQuery = "SELECT A.Fin_TransactionHeaderCode, A.Description " & _
                    "FROM M_CashFlow_TransactionHeader A WITH (NOLOCK) INNER JOIN M_CashFlow_TransactionHeaderDetail B WITH (NOLOCK) ON " & _
                    "     A.Fin_TransactionHeaderCode = B.Fin_TransactionHeaderCode " & _
                    "     INNER JOIN M_CashFlow_Header C WITH (NOLOCK) ON A.Fin_HeaderCode = C.Fin_HeaderCode " & _
                    "WHERE GroupCode = '" & GroupId & "' AND A.Fin_HeaderCode = 2 AND " & _
                    "      Fin_SubCategoryCode = @Fin_SubCategoryCode AND Show='True' ORDER BY TransactionHeaderCode"
            ds.Dispose()
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSQLQuery, pf_NewParameter("@Fin_SubCategoryCode", SqlDbType.NVarChar, sSubCatCode))
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    If dt.Rows.Count > 0 Then
                        ' Only the first match in TransactionHeaderCode order is selected. Its key
                        ' is what pf_SaveIncreaseDecreaseDetail later saves.
                        cboTransactionDesc.ReturnID(CStr(dt.Rows(0).Item("Fin_TransactionHeaderCode")), "Fin_TransactionHeaderCode")
                    End If
                    dt = Nothing
                End If
            End With
        Catch ex As Exception
            gf_IntializeForm = False
        End Try
    End Function

End Class
