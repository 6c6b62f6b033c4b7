' Sets up and runs a form for associate companies. It prepares lookups and grid columns, generates
' a piecemeal journal through a stored procedure, and keeps named batches of entity and
' investing-company pairs. A typical batch flow is gf_dgvInitialize, then gf_RetrieveRecord, then
' gf_Validate, then gf_SaveRecord. gf_dgvInitialize loads the pairs into the grid and gives its
' columns the names "Entity", "InvestingCompany", "CostInvestment", "Percentage", "Remark" and
' "Select", which the other three methods look up by name. The journal flow fills dgResult through
' gf_GenerateJournal, and the three-argument gf_IntializeForm then swaps placeholder accounts in
' that grid. Every query and stored procedure call is scoped to the current group through
' gCompanyCode.
Imports System.Windows.Forms
Imports DrateTix

Public Class clsWProcessAssociatePiecemeal
    Inherits clsWProcessTB

    Private pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Used only by gf_GenerateJournal, which passes it the DataSet returned by the journal
    ''' procedure so that it can fill the result grid.
    ''' </summary>
    Private pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' Call only once when the page is loaded
    ''' </summary>
    ''' <param name="cboGroup"></param>
    ''' <param name="cboEntity"></param>
    ''' <param name="cboPeriod"></param>
    ''' <param name="dgvTBForex"></param>
    ''' <param name="lblPeriod "></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef dgvTBForex As FMerge_DataGridViewEntry, ByRef lblPeriod As Label) As Boolean

        ' Copies the global transaction year type into pgTransactionYearType, which the method
        ' later shows in lblPeriod.
        pgTransactionYearType = gTransactionYearType

        With cboGroup
            .ConnectionString = clsConnection.strConnection
            ' Lists the investing companies of the group. The inner join on Trx_Entity_History can
            ' return several rows for one entity, and DISTINCT folds them into one when all the
            ' selected columns agree.
            .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description," & _
                        "Imediate_Holding_Company_Code FROM Trx_Investing_Company " & _
                        "INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code " & _
                        "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            ' The filter and the sort order are set apart from the base query. The filter limits
            ' the list to entities whose Group_Code is the current company code.
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            ' Names the column the lookup returns. Callers still read other columns by name, as in
            ' cboGroup.Text("Fin_Entity_Main_Code").
            .ReturnValue = "Description"
        End With

        With cboEntity
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description," & _
                         "Imediate_Holding_Company_Code " & _
                         "FROM M_Entity_Main WITH (NOLOCK) " & _
                         "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
            ' Same entity and history join as the group lookup, but it lists all entities of the
            ' group except those with EntityTypeCode '5'.
            .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        'cboPeriod
        clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")

        ' Shows the transaction year type that was copied into pgTransactionYearType at the top of
        ' this method.
        lblPeriod.Text = pgTransactionYearType
        '------------------------------------------------------

        'dgvTBForex
        '------------------------------------------------------
        If dgvTBForex IsNot Nothing Then
            ' The grid is optional, so a caller can pass Nothing to set up only the lookups and
            ' the period label.
            With dgvTBForex
                'Add columns
                ':::::Date:::::
                .Columns.Insert(0, New FMerge_DataGridViewEntry.CalendarColumn)
                ' Columns are inserted at fixed positions 0 to 8, so the order of these inserts
                ' decides the index of each column.
                .Columns(0).HeaderText = "Date"
                ' The Tag holds the field name the column binds to, here the transaction date.
                .Columns(0).Tag = "Trx_Date"
                ' Each width is the length of a header text times a factor. For "Date" that is 4 ×
                ' 25 = 100.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 25
                ':::::Account Code:::::
                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                ' The account code column and the description column both carry the tag
                ' Fin_COA_Code, so both resolve to the same chart-of-accounts key.
                .Columns(1).Tag = "Fin_COA_Code"
                ' The width comes from column 0's header "Date", so 4 × 60 = 240.
                .Columns(1).Width = Len(.Columns(0).HeaderText) * 60
                ':::::Description:::::
                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_COA_Code"
                ' The width comes from column 1's header "Account Code", so 12 × 25 = 300.
                .Columns(2).Width = Len(.Columns(1).HeaderText) * 25
                ':::::Debit:::::
                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Debit"
                ' The width comes from column 2's header "Description", so 11 × 10 = 110, and the
                ' Credit column gets the same.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 10
                ':::::Credit:::::
                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Credit"
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 10
                ':::::Forex Rate:::::
                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Forex Rate "
                ' The width is 11 × 5 = 55, taken from the "Description" header.
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 5
                ':::::Forex Debit:::::
                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Forex Debit"
                ' The width is 11 × 8 = 88, taken from the "Description" header, and the same
                ' applies to Forex Credit and ImportType.
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 8
                ' Forex Debit and Forex Credit are read-only, so the user cannot type into them.
                .Columns(6).ReadOnly = True
                ':::::Forex Credit:::::
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Forex Credit"
                .Columns(7).Width = Len(.Columns(2).HeaderText) * 8
                .Columns(7).ReadOnly = True
                ':::::ImportType:::::
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "ImportType"
                .Columns(8).Width = Len(.Columns(2).HeaderText) * 8
                ' ImportType is hidden, so it holds a value in each row without showing it to the
                ' user.
                .Columns(8).Visible = False

            End With
        End If
        '------------------------------------------------------

    End Function


    ''' <summary>
    ''' Sets up a lookup of the investment transactions recorded for the entity chosen in cboEntity.
    ''' For each transaction it shows the date and the shareholding at that time.
    ''' </summary>
    Public Function gf_RetrieveEntityHistoryInfo(ByRef cboEntity As FMerge_LookUp, ByRef cboEntityInvestInfo As FMerge_LookUp) As Boolean
        Try
            With cboEntityInvestInfo
                .ConnectionString = clsConnection.strConnection
                ' Percentage is a display string: the first 8 characters of the share percentage,
                ' then "% / ", then the number of shares purchased. Share is the same ratio as a
                ' number. The ratio is shares purchased divided by the total shares issued on or
                ' before the transaction date, times 100. For example, 2,500 shares against 10,000
                ' issued gives 25. Converting both dates through style 106 drops the time, so the
                ' two dates are compared by day only.
                .SetQuerry = "SELECT InvestingCompanyCode, CONVERT(char(12),TrxDate, 106) AS TrxDate, " & _
                             "       SUBSTRING(CAST((ISNULL(NoofSharePurchased,0)/ISNULL((SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) " & _
                             "              FROM M_Entity_TotalShareIssued B WITH (NOLOCK) " & _
                             "              WHERE B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code AND " & _
                             "                    CONVERT(DATETIME, CONVERT(char(25), B.TrxDate, 106)) <= " & _
                             "                    CONVERT(DATETIME, CONVERT(char(25), A.TrxDate, 106))),0))*100 AS NVarchar),1,8) + '% / ' + " & _
                             "       CAST(NoOfSharePurchased AS Nvarchar) AS 'Percentage', " & _
                             "       (ISNULL(NoofSharePurchased,0)/ISNULL((SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) " & _
                             "              FROM M_Entity_TotalShareIssued B WITH (NOLOCK) " & _
                             "              WHERE B.Fin_Entity_Main_Code = A.Fin_Entity_Main_Code AND " & _
                             "                    CONVERT(DATETIME, CONVERT(char(25), B.TrxDate, 106)) <= " & _
                             "                    CONVERT(DATETIME, CONVERT(char(25), A.TrxDate, 106))),0))*100 AS Share " & _
                             "FROM Trx_Investing_Company A WITH (NOLOCK) "
                ' Filters the transactions by the Fin_Entity_Main_Code column of the entity
                ' currently chosen in cboEntity.
                .WhereClause = "WHERE Fin_Entity_Main_Code=ISNULL('" & cboEntity.Text("Fin_Entity_Main_Code") & "',0)"
                ' The lookup returns the formatted Percentage string rather than the numeric Share
                ' column.
                .ReturnValue = "Percentage"
            End With

        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Builds ten parameters from the chosen lookups, the date, the percentage and the
    ''' investment-info code. It runs Movement_Associate_Piecemeal_Journal and passes the resulting
    ''' DataSet, together with dgResult and blnIsSupportingSchedule, to gs_InitializeAssociatesJr.
    ''' It returns True when no exception occurs, and False after reporting any error through
    ''' gclsError.
    ''' </summary>
    Public Function gf_GenerateJournal(ByVal cboEntity As FMerge_LookUp, ByVal cboGroup As FMerge_LookUp, ByVal dtDate As DateTimePicker, ByVal sPercentage As Decimal, ByVal EntityInvestInfoCode As Integer, ByRef cboInvestmentCOA As FMerge_LookUp, ByRef cboSharePnlCOA As FMerge_LookUp, ByRef cboTaxCOA As FMerge_LookUp, ByRef dgResult As FMerge_DataGridViewEntry, ByRef blnIsSupportingSchedule As Boolean) As Boolean
        Dim ds As New DataSet
        Dim paraGroupCode, paraEntityCode, paraFromPeriod, paraToPeriod, paraPercentage, paraEntityInvestInfo As SqlClient.SqlParameter
        Dim paraPreAcqEntity, paraInvestmentCOACode, paraPnlShareCOACode, paraTaxCOACode As SqlClient.SqlParameter
        Dim strsql As String


        Try

            paraGroupCode = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            paraEntityCode = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            paraFromPeriod = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            paraToPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            paraPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
            paraEntityInvestInfo = New SqlClient.SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            paraPreAcqEntity = New SqlClient.SqlParameter("@FinPreAcqEntity", SqlDbType.VarChar, 50)
            paraInvestmentCOACode = New SqlClient.SqlParameter("@FinInvestmentCode", SqlDbType.Int)
            paraPnlShareCOACode = New SqlClient.SqlParameter("@FinPnlShareCode", SqlDbType.Int)
            paraTaxCOACode = New SqlClient.SqlParameter("@FinTaxCode", SqlDbType.Int)

            ' Set to True before any work, so only the Catch block can turn the result into False.
            gf_GenerateJournal = True

            strsql = "Movement_Associate_Piecemeal_Journal"

            ' @FinGroup gets the current company code, while @FinPreAcqEntity gets the entity code
            ' chosen in cboGroup.
            paraGroupCode.Value = gCompanyCode
            paraPreAcqEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' The from and to periods both come from the same date, so the procedure covers a
            ' single period.
            paraFromPeriod.Value = clsExtended.gf_Period(dtDate.Value)
            paraToPeriod.Value = clsExtended.gf_Period(dtDate.Value)
            paraPercentage.Value = sPercentage
            paraEntityInvestInfo.Value = EntityInvestInfoCode
            ' The three account parameters take the Fin_COA_Code column of their lookups, not the
            ' displayed COA_Code.
            paraInvestmentCOACode.Value = cboInvestmentCOA.Text("Fin_COA_Code")
            paraPnlShareCOACode.Value = cboSharePnlCOA.Text("Fin_COA_Code")
            paraTaxCOACode.Value = cboTaxCOA.Text("Fin_COA_Code")

            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strsql, _
                                                  paraGroupCode, paraEntityCode, paraFromPeriod, _
                                                  paraToPeriod, paraPercentage, paraEntityInvestInfo, _
                                                  paraPreAcqEntity, paraInvestmentCOACode, _
                                                  paraPnlShareCOACode, paraTaxCOACode)

            ' Hands the procedure output to the shared routine that fills dgResult. Any exception
            ' it raises is caught below and makes the method return False.
            pclsCommonUseCode.gs_InitializeAssociatesJr(ds, dgResult, blnIsSupportingSchedule)

        Catch ex As Exception
            gf_GenerateJournal = False
            gclsError.gf_ErrorHandler(ex, True)
            Return gf_GenerateJournal
        End Try

    End Function

    ''' <summary>
    ''' The parameter is an entity code, not a control. The check looks at the entity's history row
    ''' with no EndDate within the current group, and returns True only when that row's
    ''' EntityTypeCode is 3.
    ''' </summary>
    Public Function gf_IsAssociate(ByVal cboEntity As Integer) As Boolean
        Dim ds As DataSet
        Dim sSQL As String
        Try
            ' Starts as True, so when no open history row matches, the function still returns
            ' True.
            gf_IsAssociate = True
            sSQL = "SELECT EntityTypeCode FROM M_Entity_Main Inner Join Trx_Entity_History ON M_Entity_Main.Fin_Entity_Main_Code= Trx_Entity_History.Fin_Entity_Main_Code Where M_Entity_Main.Fin_Entity_main_Code=" & cboEntity & " AND Trx_Entity_History.Fin_Entity_main_Code=" & cboEntity & " AND M_Entity_Main.Group_Code=" & gCompanyCode & " AND Trx_Entity_History.EndDate IS NULL"
            ds = clsConnection.gf_ExecuteDataset(sSQL)
            With ds.Tables(0)
                If .Rows.Count > 0 Then
                    ' Only the first returned row is checked. Any other type code gives False.
                    If CInt(.Rows(0)("EntityTypeCode")) = 3 Then
                        gf_IsAssociate = True
                    Else
                        gf_IsAssociate = False
                    End If
                End If
            End With
        Catch ex As Exception
            ' On an error, such as a failed query, the error is reported and the function returns
            ' False.
            gf_IsAssociate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Return gf_IsAssociate
    End Function


    ''' <summary>
    ''' This overload sets up the two account lookups of the journal flow. Both use the same
    ''' four-level chart-of-accounts join and differ only in the level-one codes they allow.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboInvestmentJV As FMerge_LookUp, ByRef cboSharePLofJV As FMerge_LookUp) As Boolean

        'cboinvestment
        '--------------------------------------------------------------

        With cboInvestmentJV
            .ConnectionString = clsConnection.strConnection
            ' The joins walk from the level-four account up through levels three and two to level
            ' one, so that the filter can use COA_Level_One_Code.
            .SetQuerry = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                         "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                         "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                         "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                         "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                         "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                         "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                         "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' Limits the investment account list to the current group and to level-one codes '10'
            ' and '20'.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                           "      COA_LevelOne_Code IN ('10', '20')"
            .ReturnValue = "Description"
            .assemblyName = "ObreRix"
            .AddFormName = "M_COA_LevelFour"

        End With

        'cboShare profit
        '--------------------------------------------------------------
        With cboSharePLofJV
            .ConnectionString = clsConnection.strConnection
            .SetQuerry = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                         "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                         "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                         "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                         "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                         "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                         "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                         "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' Limits the share-of-profit list to level-one code '93' within the current group.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code='93'"
            .ReturnValue = "Description"
            .assemblyName = "ObreRix"
            .AddFormName = "M_COA_LevelFour"
        End With

        '--------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Runs after a journal has filled dgResult. It replaces the placeholder account rows with the
    ''' accounts the user chose. The first row whose Fin_COA_Code tag equals gInvAssociate takes the
    ''' cboInvestmentJV account, and the first row tagged gSharePLAssociate takes the cboSharePLofJV
    ''' account.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboInvestmentJV As FMerge_LookUp, ByRef cboSharePLofJV As FMerge_LookUp) As Boolean
        Try
            With dgResult
                If .Rows.Count > 0 Then
                    For intRow As Integer = 0 To .Rows.Count - 1
                        ' Rows whose tag is empty or not above zero are skipped before the tag is
                        ' compared with the placeholder.
                        If clsExtended.IsDBNumberNothing(.Rows(intRow).Cells("Fin_COA_Code").Tag) > 0 Then
                            If .Rows(intRow).Cells("Fin_COA_Code").Tag = gInvAssociate Then
                                ' The Tag takes the internal account key and the Value takes the
                                ' visible COA_Code. The Description cell gets the same key, so
                                ' both cells of the row point at one account.
                                .Rows(intRow).Cells("Fin_COA_Code").Tag = cboInvestmentJV.Text("Fin_COA_Code")
                                .Rows(intRow).Cells("Fin_COA_Code").Value = cboInvestmentJV.Text("COA_Code")
                                .Rows(intRow).Cells("Description").Tag = cboInvestmentJV.Text("Fin_COA_Code")
                                .Rows(intRow).Cells("Description").Value = cboInvestmentJV.Text("Description")
                                ' Exit For means only the first row carrying the investment
                                ' placeholder is replaced.
                                Exit For
                            End If
                        End If
                    Next
                    ' A second loop searches on its own for the share-of-profit placeholder, again
                    ' replacing only the first match.
                    For intRow As Integer = 0 To .Rows.Count - 1
                        If clsExtended.IsDBNumberNothing(.Rows(intRow).Cells("Fin_COA_Code").Tag) > 0 Then
                            If .Rows(intRow).Cells("Fin_COA_Code").Tag = gSharePLAssociate Then
                                .Rows(intRow).Cells("Fin_COA_Code").Tag = cboSharePLofJV.Text("Fin_COA_Code")
                                .Rows(intRow).Cells("Fin_COA_Code").Value = cboSharePLofJV.Text("COA_Code")
                                .Rows(intRow).Cells("Description").Tag = cboSharePLofJV.Text("Fin_COA_Code")
                                .Rows(intRow).Cells("Description").Value = cboSharePLofJV.Text("Description")
                                Exit For
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the entity and investing-company pairs from a stored procedure into the grid. It
    ''' replaces two bound columns with lookup columns and adds the columns that the save, retrieve
    ''' and validate methods read by name. It also sets up the batch lookup.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp) As Boolean

        'dgvdetails
        '--------------------------------------------------------------------------
        Dim strStoredProcedure As String
        Dim para1, para2 As SqlClient.SqlParameter
        Dim ds As DataSet

        strStoredProcedure = "Finproc_M_Entity_FormulaBasedInsert"
        para1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        para2 = New SqlClient.SqlParameter("@BatchType", SqlDbType.Int)
        para1.Value = gCompanyCode
        ' Batch type 2 is passed as given, together with the group code.
        para2.Value = 2
        ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, para1, para2)

        With dgvDetails
            .Columns.Clear()
            ' Binding the first table creates one grid row for each data row, in the same order.
            ' The value loop after this block relies on that order.
            .DataSource = ds.Tables(0)
            .Refresh()
            'EntityCode
            .Columns("EntityCode").Visible = False
            'InvestingCode
            .Columns("InvestingCode").Visible = False

            'Entity
            .Columns.RemoveAt(1)
            ' The bound column at index 1 is replaced by an unbound lookup column, so its content
            ' has to be copied by hand in the loop below.
            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Entity"
            .Columns(1).Tag = "Fin_Entity_Main_Code"
            .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
            ' The names "Entity", "InvestingCompany", "CostInvestment", "Percentage", "Remark" and
            ' "Select" are used as cell keys in gf_SaveRecord, gf_RetrieveRecord and gf_Validate,
            ' so renaming a column breaks those methods.
            .Columns(1).Name = "Entity"
            'Investing Company
            .Columns.RemoveAt(3)
            .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(3).HeaderText = "Investing Company"
            .Columns(3).Tag = "Fin_Entity_Main_Code"
            .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
            .Columns(3).Name = "InvestingCompany"
            .Columns(3).ReadOnly = True
            'Cost of Investment
            .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(4).HeaderText = "Cost of Investment"
            .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
            .Columns(4).Name = "CostInvestment"
            .Columns(4).ReadOnly = True
            '% of Shareholding
            .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(5).HeaderText = "% of Shareholding"
            .Columns(5).Width = Len(.Columns(5).HeaderText) * 12
            .Columns(5).Name = "Percentage"
            .Columns(5).ReadOnly = True
            'Remark
            .Columns.Insert(6, New DataGridViewTextBoxColumn)
            .Columns(6).HeaderText = "Remark"
            .Columns(6).Name = "Remark"
            .Columns(6).Width = Len(.Columns(6).HeaderText) * 25

            .Columns.Insert(7, New FMerge_DataGridViewEntry.ProgressColumn)
            .Columns(7).HeaderText = "Progress"
            .Columns(7).Name = "Progress"
            .Columns(7).Width = Len(.Columns(7).HeaderText) * 16
            .Columns(7).ReadOnly = True

            '::::Status Code:::::
            .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(8).HeaderText = "Status"
            .Columns(8).Name = "Status"
            .Columns(8).Width = Len(.Columns(8).HeaderText) * 16
            .Columns(8).ReadOnly = True

            ':::::Select:::::
            .Columns.Insert(9, New DataGridViewCheckBoxColumn)
            .Columns(9).HeaderText = "Select"
            .Columns(9).Width = Len(.Columns(9).HeaderText) * 10
            .Columns(9).Name = "Select"
            .Columns(9).ReadOnly = False


        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Set Value
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''

        For intcounter As Integer = 0 To ds.Tables(0).Rows.Count - 1
            With dgvDetails
                'Entity
                .Rows(intcounter).Cells(1).Value = ds.Tables(0).Rows(intcounter).Item(1)
                .Rows(intcounter).Cells(1).Tag = ds.Tables(0).Rows(intcounter).Item(0)
                'Investing Company
                .Rows(intcounter).Cells(3).Value = ds.Tables(0).Rows(intcounter).Item(3)
                .Rows(intcounter).Cells(3).Tag = ds.Tables(0).Rows(intcounter).Item(2)
            End With
        Next

        ' Hides the row headers once the grid has been filled.
        dgvDetails.RowHeadersVisible = False
        '--------------------------------------------------------------------------
        With cboBatch
            .ConnectionString = clsConnection.strConnection
            ' Lists the distinct batch names saved for this group under the same W_Type that
            ' gf_SaveRecord writes.
            .SetQuerry = "SELECT DISTINCT BatchName AS Description " & _
                         "FROM Trx_MIExchangeReserve_ShareofProfit_Default WITH (NOLOCK) "
            .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND W_Type='W_BatchProcessAssociate' "
            .ReturnValue = "Description"
        End With
    End Function

    '''<summary>
    '''Call when cellclick of dgv
    '''</summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef ClickRow As Integer)
        ' Sets up the lookup for the clicked cell. The case value is the column index minus one: 0
        ' is the Entity column, 2 is the Investing Company column and 8 is the Select column. Any
        ' exception is caught and nothing is reported.
        Dim strTable, strReturnValue, strWhereClause As String


        Try
            strWhereClause = ""
            Select Case ClickColumn - 1

                Case 0
                    ''''''''''''''''''''''DataGridView for Entity'''''''''''''''''''''''''''''''  
                    strTable = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Main.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) " & _
                                "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"

                    ' Entities are offered on the same terms as the entity lookup in the first
                    ' gf_IntializeForm: the current group, excluding EntityTypeCode '5'.
                    strWhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                    strReturnValue = "Description"

                    'Call Look up
                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strTable, strWhereClause, strReturnValue, "", "", "", True)

                Case 2

                    ''''''''''''''''''''''DataGridView for Entity Group'''''''''''''''''''''''''''''''  
                    strTable = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description " & _
                                "FROM M_Entity_Main WITH (NOLOCK) " & _
                                "INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "

                    ' The investing company must be an entity of the group that has IsGroup set to
                    ' 'True'.
                    strWhereClause = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                    strReturnValue = "Description"

                    'Call Look up
                    dgDetailEntry.AddLookupData(CStr(dgDetailEntry.Columns(ClickColumn).Tag), clsConnection.strConnection, strTable, strWhereClause, strReturnValue, "", "", "", True)

                Case 8
                    ' Clicking a Select cell clears the error text that gf_Validate may have
                    ' placed on it.
                    dgDetailEntry.Rows(ClickRow).Cells(ClickColumn).ErrorText = ""

            End Select
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces a whole batch inside one transaction. It deletes every saved row for the group, the
    ''' batch name and W_Type, then inserts one row for each ticked grid row. If any call fails, the
    ''' rollback keeps the batch as it was before.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef strBatchName As String, ByRef txtAggregate As FMerge_TextBox) As Boolean
        Dim para1, para2, para3, para4, para5, para6, para7, para8, para9, para10, para11, para12, para13, para14, para15, para16 As SqlClient.SqlParameter
        Dim strStoredProcedure As String
        Dim intRow As Integer

        Try

            'Initial Parameter
            '-----------------------------------------------------
            para1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            para2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)

            para3 = New SqlClient.SqlParameter("@InvestingCo", SqlDbType.Int)
            para4 = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
            para5 = New SqlClient.SqlParameter("@Fin_COA_Code_BS", SqlDbType.Int)
            para6 = New SqlClient.SqlParameter("@Fin_COA_Code_PL", SqlDbType.Int)

            para7 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            para8 = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            para9 = New SqlClient.SqlParameter("@IsRestrict", SqlDbType.Bit)
            para10 = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)

            para11 = New SqlClient.SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            para12 = New SqlClient.SqlParameter("@TempCol2", SqlDbType.NVarChar, 255)
            para13 = New SqlClient.SqlParameter("@TempCol3", SqlDbType.NVarChar, 255)
            para14 = New SqlClient.SqlParameter("@TempCol4", SqlDbType.NVarChar, 255)
            para15 = New SqlClient.SqlParameter("@TempCol5", SqlDbType.NVarChar, 255)
            para16 = New SqlClient.SqlParameter("@TempCol6", SqlDbType.NVarChar, 255)

            ' The delete procedure receives only the group, the batch name and the W_Type.
            strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultDelete"

            'Start Transaction
            '----------------------------------------------
            clsConnection.gf_BeginTrans()

            'Delete Record
            '-----------------------------------------------
            para1.Value = gCompanyCode
            para7.Value = strBatchName
            para10.Value = "W_BatchProcessAssociate"

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, para1, para7, para10)

            ' These parameters are left as Nothing for every insert.
            para8.Value = Nothing
            para9.Value = Nothing
            para6.Value = Nothing
            ' The aggregate text goes into @TempCol1 and is the same on every inserted row.
            ' gf_RetrieveRecord reads it back from the TempCol1 column.
            para11.Value = txtAggregate.Text
            para13.Value = Nothing
            para14.Value = Nothing
            para15.Value = Nothing
            para16.Value = Nothing

            strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultInsert"

            'Save Record
            '-----------------------------------------------
            If dgvDetail.Rows.Count > 0 Then
                For intRow = 0 To dgvDetail.Rows.Count - 1
                    ' A Select cell that was never ticked holds Nothing, which does not equal
                    ' True, so that row is not saved.
                    If dgvDetail.Rows(intRow).Cells("Select").Value = True Then
                        ' The codes come from the cell Tags, which gf_dgvInitialize fills with
                        ' entity and investing company codes.
                        para2.Value = dgvDetail.Rows(intRow).Cells("Entity").Tag
                        para3.Value = dgvDetail.Rows(intRow).Cells("InvestingCompany").Tag
                        para4.Value = dgvDetail.Rows(intRow).Cells("Percentage").Value
                        ' The cost of investment is stored in the Fin_COA_Code_BS column, and
                        ' gf_RetrieveRecord reads it from the same column.
                        para5.Value = dgvDetail.Rows(intRow).Cells("CostInvestment").Value
                        ' The remark goes into TempCol2, which is where gf_RetrieveRecord reads it
                        ' from.
                        para12.Value = clsExtended.IsDBStrNull(dgvDetail.Rows(intRow).Cells("Remark").Value)

                        ' The same parameter objects are reused for every ticked row, with only
                        ' the row-specific values overwritten each time.
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, _
                                                      para1, para2, para3, para4, para5, para6, para7, _
                                                      para8, para9, para10, para11, para12, para13, _
                                                      para14, para15, para16)
                    End If
                Next
            End If

            'Commit
            '----------------------------------------------
            clsConnection.gf_CommitTrans()
            ' True is returned only after the commit succeeds.
            gf_SaveRecord = True
        Catch ex As Exception
            'Roll back
            '-----------------------------------------------
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    '''<summary>
    '''Call when RowLeave
    '''</summary>
    Public Function gf_RetrieveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox) As Boolean
        ' Loads the saved rows of the batch named in cboBatch and copies them onto the grid rows
        ' whose entity and investing company codes match. Matched rows are ticked. Unmatched rows
        ' keep whatever values and tick state they already had.
        Dim ds As DataSet
        Dim dtData As New DataTable
        Dim strStoredProcedure As String
        Dim para1, para2, para3 As SqlClient.SqlParameter
        Dim sqlRow() As DataRow
        Dim intRow As Integer

        Try

            strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultSelect"
            para1 = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            para2 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            para3 = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            para1.Value = gCompanyCode
            para2.Value = cboBatch.Text
            para3.Value = "W_BatchProcessAssociate"
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, para1, para2, para3)

            ' dtData stays an empty table when the batch has no saved rows. The check below then
            ' skips the matching step.
            If ds.Tables(0).Rows.Count > 0 Then
                dtData = ds.Tables(0)
            End If

            ':::::::::display detail from database:::::::::::
            If dgvDetail.Rows.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    'Modify X0007 options to retrieve 1 by 1
                    'and only update the datasource when data is found in sqlRow
                    For intRow = 0 To dgvDetail.Rows.Count - 1
                        ' Matches on the tag codes. For example, tags 12 and 4 give the filter
                        ' "EntityCode=12 AND InvestingCo=4".
                        sqlRow = dtData.Select("EntityCode=" & dgvDetail.Rows(intRow).Cells("Entity").Tag & " AND " & _
                                               "InvestingCo=" & dgvDetail.Rows(intRow).Cells("InvestingCompany").Tag & _
                                               "")

                        If sqlRow.Length > 0 Then
                            ' Each saved column is copied back into the grid cell it came from in
                            ' gf_SaveRecord.
                            dgvDetail.Rows(intRow).Cells("Percentage").Value = clsExtended.IsDBStrNull(sqlRow(0)("Percentage").ToString)
                            dgvDetail.Rows(intRow).Cells("CostInvestment").Value = clsExtended.IsDBStrNull(sqlRow(0)("Fin_COA_Code_BS").ToString)
                            dgvDetail.Rows(intRow).Cells("Remark").Value = clsExtended.IsDBStrNull(sqlRow(0)("TempCol2").ToString)
                            dgvDetail.Rows(intRow).Cells("Select").Value = True

                            ' The batch name and aggregate text are shared by the whole batch, so
                            ' the values from the last matching row are the ones left in these
                            ' controls.
                            cboBatch.Text = clsExtended.IsDBStrNull(sqlRow(0)("BatchName").ToString)

                            txtAggregate.Text = clsExtended.IsDBStrNull(sqlRow(0)("TempCol1").ToString)


                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return gf_RetrieveRecord
        End Try


    End Function

    ''' <summary>
    ''' Returns True only when all checks pass. With Type "Save", a batch name is required. At least
    ''' one row must be ticked. Each ticked row needs an entity, an investing company and a
    ''' percentage that is non-zero and between -100 and 100. No entity and investing company pair
    ''' may be ticked twice.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, Optional ByVal Type As String = "Save") As Boolean
        Dim dt As New DataTable
        Dim dcEntity, dcInvestingCo As DataColumn
        Dim intRow, intCount, intnoRow As Integer

        Try

            ' Clears earlier errors so that only the problems found in this pass are shown.
            ErrorProvider.Clear()
            gf_Validate = True

            If Type = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            'validate select
            For intRow = 0 To dgvDetail.Rows.Count - 1
                If Not CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                    gf_Validate = False
                Else
                    gf_Validate = True
                    Exit For
                End If
            Next

            If gf_Validate = False Then
                ' The "nothing selected" error is always placed on the Select cell of the first
                ' row.
                dgvDetail.Rows(0).Cells("Select").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                gf_Validate = False
                Exit Function
            Else
                dgvDetail.Rows(0).Cells("Select").ErrorText = ""
            End If
            dt = New DataTable
            dcEntity = dt.Columns.Add("Entity", GetType(Integer))
            dcInvestingCo = dt.Columns.Add("InvestingCompany", GetType(Integer))

            If dgvDetail.Rows.Count > 0 Then

                ' Errors are collected without leaving the loop, so every bad cell in every ticked
                ' row is marked in one pass.
                For intRow = 0 To dgvDetail.Rows.Count - 1
                    If CBool(dgvDetail.Rows(intRow).Cells("Select").Value) Then
                        If dgvDetail.Rows(intRow).Cells("Entity").Value = "" Then
                            dgvDetail.Rows(intRow).Cells("Entity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                            gf_Validate = False
                        Else
                            dgvDetail.Rows(intRow).Cells("Entity").ErrorText = ""
                        End If

                        If dgvDetail.Rows(intRow).Cells("InvestingCompany").Value = "" Then
                            dgvDetail.Rows(intRow).Cells("InvestingCompany").ErrorText = clsError.resourcesError.GetString("InvalidcboInvest")
                            gf_Validate = False
                        Else
                            dgvDetail.Rows(intRow).Cells("InvestingCompany").ErrorText = ""
                        End If

                        If dgvDetail.Rows(intRow).Cells("Percentage").Value = "" Then
                            dgvDetail.Rows(intRow).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("GWA_Percentage")
                            gf_Validate = False
                        Else
                            dgvDetail.Rows(intRow).Cells("Percentage").ErrorText = ""

                            ' The bounds are inclusive. For example, -40 and 100 pass, while 150,
                            ' -101 and 0 are marked InvalidPercentage.
                            If CDbl(dgvDetail.Rows(intRow).Cells("Percentage").Value) < -100 Then
                                dgvDetail.Rows(intRow).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                gf_Validate = False
                            End If

                            If CDbl(dgvDetail.Rows(intRow).Cells("Percentage").Value) > 100 Then
                                dgvDetail.Rows(intRow).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                gf_Validate = False
                            End If
                            If CDbl(dgvDetail.Rows(intRow).Cells("Percentage").Value) = 0 Then
                                dgvDetail.Rows(intRow).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                gf_Validate = False
                            End If
                        End If
                        ' Records the code pair of each ticked row for the duplicate check below.
                        dt.Rows.Add(clsExtended.IsDBNumberNull(dgvDetail.Rows(intRow).Cells("Entity").Tag), _
                                    clsExtended.IsDBNumberNull(dgvDetail.Rows(intRow).Cells("InvestingCompany").Tag))
                    End If
                Next
            End If

            'validate duplication
            If dt.Rows.Count > 0 Then
                For intnoRow = 0 To dt.Rows.Count - 1
                    ' Counts the rows that share this row's pair. For example, two ticked rows
                    ' with entity 7 and investing company 3 give a count of 2, which is reported
                    ' as DuplicateEntityInvCo.
                    intCount = CInt(dt.Compute("COUNT(Entity)", "Entity='" & dt.Rows(intnoRow).Item(0) & "' " & _
                                                                "AND InvestingCompany='" & dt.Rows(intnoRow).Item(1) & "' "))
                    If intCount > 1 Then
                        gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                        Exit Function
                    End If
                Next
            End If


            ' Returns the result built up by the field checks. A single failed field check makes
            ' it False even when there are no duplicates.
            Return gf_Validate
        Catch ex As Exception
            ' Any exception makes validation fail. Here the error handler is called with False,
            ' where the other methods in this class pass True.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Function

End Class
