' Prepares and runs an associate-company processing screen. Lookup controls are set up with SQL
' text filtered by the global gCompanyCode. Shareholding percentages and investment cost are
' summed from the database, and a journal comes from the Movement_Associate_Journal procedure and
' is shown through clsCommonUseCode. Batches of selected entity and investing-company pairs are
' saved and reloaded. The usual path is gf_dgvInitialize building the grid, then
' gf_CostOfInvestment_Percentage filling cost and percentage, then gf_Validate checking the
' selection, then gf_SaveRecord replacing the batch inside one transaction; gf_RetrieveRecord
' rebuilds the grid the same way before laying a saved batch over it. Grid cells are reached both
' by fixed index and by column name, so the column layout made in gf_dgvInitialize must exist
' before the other grid methods run.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix.clsExtend
Imports DrateTix

Public Class clsWProcessAssociate
    Inherits clsWProcessTB
    ''' <summary>
    ''' Used only to look up the EndDate of a period code, which bounds the share sums in
    ''' gf_ShareHolderPercentage.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Receives the dataset returned by the journal procedure and loads it into the result grid.
    ''' </summary>
    Dim pclsCommonUseCode As New clsCommonUseCode

    ''' <summary>
    ''' Sets up the group, entity and period lookups and, when a grid is given, inserts nine forex
    ''' entry columns at fixed positions 0 to 8. Code that reads these cells by index depends on
    ''' that order.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef dgvTBForex As FMerge_DataGridViewEntry, ByRef lblPeriod As Label) As Boolean
        ' Copies the global year type into the instance field before the label below displays it,
        ' so the label always shows the value current at form setup.
        pgTransactionYearType = gTransactionYearType
        With cboGroup
            .ConnectionString = strConnection
            ' DISTINCT is needed because the join to Trx_Entity_History can return one row per
            ' history record for the same entity. Only entities that appear as an
            ' Investing_Company in Trx_Investing_Company are listed.
            .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description,Imediate_Holding_Company_Code " & _
               "FROM Trx_Investing_Company INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code " & _
               "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            ' The filter is kept apart from the select text and limits the list to entities whose
            ' Group_Code matches the current company code.
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        ' The entity lookup is optional; passing Nothing skips its setup and leaves the control
        ' untouched.
        If cboEntity Is Nothing = False Then
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description,Imediate_Holding_Company_Code FROM M_Entity_Main WITH (NOLOCK) " & _
                "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                ' Same group filter as the group lookup, but also drops any entity whose
                ' EntityTypeCode is '5'.
                .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                .OrderBy = "ORDER BY M_Entity_Main.Description"
                .ReturnValue = "Description"
             End With
        End If

        ' Fills the period lookup through the inherited helper, passing an empty string as its
        ' second argument.
        gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType

        If dgvTBForex Is Nothing = False Then
            With dgvTBForex
                ' Each width is the length of a header times a factor. For example, "Date" has 4
                ' characters, so 4 × 25 gives a width of 100.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.CalendarColumn)
                .Columns(0).HeaderText = "Date"
                .Columns(0).Tag = "Trx_Date"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 25

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                ' The width uses column 0's header, not this column's own. So "Date" (4
                ' characters) × 60 gives 240.
                .Columns(1).Width = Len(.Columns(0).HeaderText) * 60

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Description"
                ' Shares the Fin_COA_Code tag with the account code column, so both lookups are
                ' keyed on the same account id.
                .Columns(2).Tag = "Fin_COA_Code"
                ' Width comes from column 1's header: "Account Code" has 12 characters, and 12 ×
                ' 25 gives 300.
                .Columns(2).Width = Len(.Columns(1).HeaderText) * 25

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Debit"
                ' The numeric columns take their width from column 2's header, "Description",
                ' which has 11 characters, so this one is 11 × 10 = 110.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 10

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Credit"
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 10

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Forex Rate "
                ' 11 × 5 gives 55, the narrowest of the numeric columns.
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 5

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Forex Debit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 8
                ' The forex amount columns are read-only, so the user only types into Debit,
                ' Credit and Forex Rate.
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Forex Credit"
                .Columns(7).Width = Len(.Columns(2).HeaderText) * 8
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "ImportType"
                .Columns(8).Width = Len(.Columns(2).HeaderText) * 8
                ' Hidden column that holds an import type marker per row without showing it to the
                ' user.
                .Columns(8).Visible = False
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns the investing company's percentage of the entity's issued shares as of the period
    ''' end, as purchased ÷ issued × 100. For example, 2,500 purchased of 10,000 issued gives 25. If
    ''' nothing is issued, or any step throws, the result is 0. The ByRef arguments are only read.
    ''' </summary>
    Public Function gf_ShareHolderPercentage(ByRef iInvesting As Integer, ByVal iEntity As Integer, ByRef intPeriod As Integer) As Double

        Try

            Dim Ds As New DataSet
            'Declare the variables
            Dim dblNoOfSharePurchased As Double = 0
            Dim dblTotalShareIssued As Double = 0
            Dim dblPercentageOfShare As Double = 0
            Dim strSql As String
            Dim _EndDate As Date
            '=============================================

            _EndDate = CDate(pclsPeriod.gf_RetrieveRecord(intPeriod, "EndDate")).Date

            ' Both sides of the date test go through CONVERT with style 101, which removes the
            ' time of day, so purchases made at any time on the end date are counted. The outer
            ' ISNULL makes the sum 0 when no rows match.
            strSql = "SELECT ISNULL(SUM(ISNULL(NoOfSharePurchased,0)),0) FROM Trx_Investing_Company WITH (NOLOCK) " & _
                "WHERE Fin_Entity_Main_Code=" & iEntity & " AND Investing_Company=" & iInvesting & " AND " & _
                "      CONVERT(DATETIME, CONVERT(char(25), TrxDate, 101)) <= " & _
                "      CONVERT(DATETIME, CONVERT(char(25), '" & FormatDateStr(_EndDate) & "' , 101)) "


            Ds = gf_ExecuteDataset(strSql)
            With Ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The aggregate returns one row with one column; only that first cell
                            ' is read.
                            dblNoOfSharePurchased = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' Unlike the purchase query, the entity code is compared as a quoted string here. The
            ' same day cutoff is used, so both sums describe the same date.
            strSql = "SELECT ISNULL(SUM(ISNULL(TotalShareIssued,0)),0) FROM M_Entity_TotalShareIssued WITH (NOLOCK) WHERE Fin_Entity_Main_Code = '" & _
                      iEntity & "' AND " & _
                      "      CONVERT(DATETIME, CONVERT(char(25), TrxDate, 101)) <= " & _
                      "      CONVERT(DATETIME, CONVERT(char(25), '" & FormatDateStr(_EndDate) & "' , 101))  "

            Ds = gf_ExecuteDataset(strSql)
            With Ds
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Rows.Count > 0 Then
                            dblTotalShareIssued = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With

            ' Guards against dividing by zero when the entity has no issued shares recorded on or
            ' before the cutoff.
            If dblTotalShareIssued <> 0 Then
                dblPercentageOfShare = (dblNoOfSharePurchased / dblTotalShareIssued) * 100
            Else
                dblPercentageOfShare = 0
            End If


            Return dblPercentageOfShare
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Reads the entity's ImmediateHolding figure for the current group. It gives 0 when the value
    ''' is NULL, when no row matches, or when the query throws. gf_CostOfInvestment_Percentage uses
    ''' it to fill the "% of Shareholding" column.
    ''' </summary>
    Public Function gf_EntityShareHolderPercentage(ByRef iEntity As Integer) As Double

        Try

            Dim Ds As New DataSet
            'Declare the variables
            Dim dblImmediateHoldingPercentage As Double = 0
            Dim strSql As String
            '=============================================

            strSql = "SELECT ISNULL(ImmediateHolding,0) FROM M_Entity_Main WITH (NOLOCK) WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & iEntity & "'"

            Ds = gf_ExecuteDataset(strSql)
            With Ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dblImmediateHoldingPercentage = .Rows(0).Item(0)
                        End If
                    End With
                End If
            End With
            Return dblImmediateHoldingPercentage
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Sums EntityAssociateCost for one entity and investing-company pair across all dates.
    ''' </summary>
    Public Function gf_InvestmentCost(ByRef cbInvesting As Integer, ByVal cboEntity As Integer) As Double
        'Declare the variables

        Dim strSql As String
        Dim iTotalInvestment As Double
        'Assign value

        Try
            strSql = "SELECT SUM(EntityAssociateCost) AS Cost FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_entity_main_code=" & cboEntity & " AND Investing_Company=" & cbInvesting & ""

            Dim dsTemp As DataSet
            dsTemp = gf_ExecuteDataset(strSql)

            ' An aggregate query always returns one row. When nothing matches, SUM is NULL, which
            ' becomes an empty string through ToString; CDbl then throws and the Catch returns 0.
            If dsTemp.Tables(0).Rows.Count > 0 Then

                iTotalInvestment = CDbl(dsTemp.Tables(0).Rows(0).Item(0).ToString)
                Return iTotalInvestment

            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_Associate_Journal with ten parameters built from the form controls, then
    ''' passes the resulting dataset to gs_InitializeAssociatesJr to fill dgResult. It returns True
    ''' unless something throws; the error is then reported through gclsError and the result is
    ''' False.
    ''' </summary>
    Public Function gf_GenerateJournal(ByVal cboEntity As FMerge_LookUp, ByVal cboGroup As FMerge_LookUp, ByVal dtDate As DateTimePicker _
    , ByVal sPercentage As Decimal, ByRef cboInvestmentCOA As FMerge_LookUp, ByRef cboSharePnlCOA As FMerge_LookUp, ByRef cboTaxCOA As FMerge_LookUp _
    , ByRef dgResult As FMerge_DataGridViewEntry, ByRef blnIsSupportingSchedule As Boolean, Optional ByVal chkrestrict As Boolean = False) As Boolean

        'Declare the SPs variable
        Dim spGroup As SqlClient.SqlParameter
        Dim spEntity As SqlClient.SqlParameter
        Dim spFromPeriod As SqlClient.SqlParameter
        Dim spToPeriod As SqlClient.SqlParameter
        Dim spPercentage As SqlClient.SqlParameter
        Dim spPreAcqEntity As SqlClient.SqlParameter
        Dim spRestrict As SqlClient.SqlParameter
        Dim spInvestmentCode As SqlClient.SqlParameter
        Dim spPnlShareCode As SqlClient.SqlParameter
        Dim spTaxCode As SqlClient.SqlParameter

        'Declare the variable
        Dim dsTemp As DataSet
        Dim strStoredProcedure As String

        ' Set True first so that only the Catch can turn the result False.
        gf_GenerateJournal = True
        Try

            dsTemp = New DataSet

            'Initialize the SPs variable
            spGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            spEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            spFromPeriod = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            spToPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            spPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
            spPreAcqEntity = New SqlClient.SqlParameter("@FinPreAcqEntity", SqlDbType.VarChar, 50)
            spRestrict = New SqlClient.SqlParameter("@Restrict", SqlDbType.Bit)
            spInvestmentCode = New SqlClient.SqlParameter("@FinInvestmentCode", SqlDbType.Int)
            spPnlShareCode = New SqlClient.SqlParameter("@FinPnlShareCode", SqlDbType.Int)
            spTaxCode = New SqlClient.SqlParameter("@FinTaxCode", SqlDbType.Int)

            strStoredProcedure = "Movement_Associate_Journal"

            'Assign value
            spGroup.Value = gCompanyCode
            ' The group lookup's selected entity code is sent as the VarChar @FinPreAcqEntity,
            ' while the entity lookup's code goes as an Int.
            spPreAcqEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            spEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' From and to period are both taken from the single chosen date, so the procedure
            ' always covers exactly one period.
            spFromPeriod.Value = gf_Period(dtDate.Value)
            spToPeriod.Value = gf_Period(dtDate.Value)
            spPercentage.Value = sPercentage
            spRestrict.Value = chkrestrict
            ' The three account codes come from the lookups that the bIsAssociates overload of
            ' gf_IntializeForm configured and preselected.
            spInvestmentCode.Value = cboInvestmentCOA.Text("Fin_COA_Code")
            spPnlShareCode.Value = cboSharePnlCOA.Text("Fin_COA_Code")
            spTaxCode.Value = cboTaxCOA.Text("Fin_COA_Code")

            ' Parameter order must match what gf_ExecuteStoredProcedureDataSet expects after the
            ' command type and procedure name. The names, not the positions, bind them to the
            ' procedure.
            dsTemp = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, spGroup, spEntity, spFromPeriod, spToPeriod, spPercentage, spPreAcqEntity, spRestrict, spInvestmentCode, spPnlShareCode, spTaxCode)
            'update the processed record 
            pclsCommonUseCode.gs_InitializeAssociatesJr(dsTemp, dgResult, blnIsSupportingSchedule)
        Catch ex As Exception
            gf_GenerateJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Checks the entity's open history record, the one where EndDate IS NULL, within the current
    ''' group. Its EntityTypeCode decides the result.
    ''' </summary>
    Public Function gf_IsAssociate(ByVal cboEntity As Integer) As Boolean
        'Declare the variables

        Dim strSql As String
        Dim dsTemp As DataSet

        Try
            ' Starts as True, so an entity with no open history row is reported as True. Only a
            ' code other than 3, or an error, gives False.
            gf_IsAssociate = True

            strSql = "SELECT EntityTypeCode FROM M_Entity_Main Inner Join Trx_Entity_History ON M_Entity_Main.Fin_Entity_Main_Code= " & _
                     "Trx_Entity_History.Fin_Entity_Main_Code Where M_Entity_Main.Fin_Entity_main_Code=" & cboEntity & " AND " & _
                     "Trx_Entity_History.Fin_Entity_main_Code=" & cboEntity & " AND M_Entity_Main.Group_Code=" & gCompanyCode & _
                     " AND Trx_Entity_History.EndDate IS NULL"

            dsTemp = gf_ExecuteDataset(strSql)

            ' Only the first matching row is examined if several open history rows exist.
            With dsTemp.Tables(0)
                If .Rows.Count > 0 Then
                    If CInt(.Rows(0)("EntityTypeCode")) = 3 Then
                        gf_IsAssociate = True
                    Else
                        gf_IsAssociate = False
                    End If
                End If
            End With
        Catch ex As Exception
            gf_IsAssociate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns False when no Trx_Associate_TBImport row of type 'AddAss' exists for the chosen
    ''' entity and period. It also returns False when the query fails. It stays True when rows exist
    ''' or when no result table comes back.
    ''' </summary>
    Public Function gf_ValidateCurrentTBExists(ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp) As Boolean
        'Declare the variables
        Dim strSql As String
        Dim ds As DataSet
        Dim spEntity As SqlClient.SqlParameter
        Dim spPeriod As SqlClient.SqlParameter

        Try
            gf_ValidateCurrentTBExists = True
            ds = New DataSet
            strSql = "SELECT COUNT(*) FROM Trx_Associate_TBImport WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "' AND EntityCode = @EntityCode AND " & _
                     "      Fin_Period_Code = @FinPeriodCode AND AssociateType = 'AddAss'"

            ' Entity and period are sent as NVarChar parameters, while the group code is placed
            ' into the text directly.
            spEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar, 50)
            spPeriod = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.NVarChar, 50)
            spEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            spPeriod.Value = cboPeriod.Text("Fin_Period_Code")

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.Text, strSql, spEntity, spPeriod)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' COUNT(*) always yields one row, so this comparison alone decides the
                            ' outcome.
                            If .Rows(0).Item(0) = 0 Then
                                gf_ValidateCurrentTBExists = False
                            End If
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateCurrentTBExists = False
        End Try
    End Function

    ''' <summary>
    ''' Sets up two chart-of-accounts lookups over the same four-level join. They differ only in
    ''' which level-one codes they allow: '10' and '20' for the investment list, '93' for the share
    ''' of profit list.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboInvestmentJV As FMerge_LookUp, ByRef cboSharePLofJV As FMerge_LookUp) As Boolean
        With cboInvestmentJV
            .ConnectionString = strConnection
            .SetQuerry = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                        "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                        "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                        "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND " & _
                           "      COA_LevelOne_Code IN ('10', '20')"
            .ReturnValue = "Description"
            ' The assembly and form name set here are the lookup's add-form settings; both lookups
            ' use the same values.
            .assemblyName = "ObreRix"
            .AddFormName = "M_COA_LevelFour"
        End With

        With cboSharePLofJV
            .ConnectionString = strConnection
            .SetQuerry = "SELECT M_COA_LevelFour.Fin_COA_Code, M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                        "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                        "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                        "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                        "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                        "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                        "     INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON " & _
                        "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code='93'"
            .ReturnValue = "Description"
            .assemblyName = "ObreRix"
            .AddFormName = "M_COA_LevelFour"
        End With

    End Function

    ''' <summary>
    ''' Puts the user's chosen accounts into the generated journal grid. The first row whose account
    ''' tag equals gInvAssociate takes the investment lookup's code and description, and the first
    ''' row tagged gSharePLAssociate takes the share of profit lookup's values. Errors are reported
    ''' and swallowed.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef dgResult As FMerge_DataGridViewEntry, ByRef cboInvestmentJV As FMerge_LookUp, ByRef cboSharePLofJV As FMerge_LookUp) As Boolean
        Try


            With dgResult
                Dim i As Integer

                'Set default COA for investment and share of profit
                If .Rows.Count > 0 Then
                    ' Exit For stops after the first match, so if several rows carry the same
                    ' default account, only the earliest is replaced.
                    For i = 0 To .Rows.Count - 1
                        'default investment lookup data
                        If IsDBNumberNothing(.Rows(i).Cells("Fin_COA_Code").Tag) > 0 Then
                            If .Rows(i).Cells("Fin_COA_Code").Tag = gInvAssociate Then 'Investment Assciates

                                ' Both the code cell and the description cell get the new account
                                ' id as their Tag. The visible values get the lookup's COA_Code
                                ' and Description.
                                .Rows(i).Cells("Fin_COA_Code").Tag = cboInvestmentJV.Text("Fin_COA_Code")
                                .Rows(i).Cells("Fin_COA_Code").Value = cboInvestmentJV.Text("COA_Code")
                                .Rows(i).Cells("Description").Tag = cboInvestmentJV.Text("Fin_COA_Code")
                                .Rows(i).Cells("Description").Value = cboInvestmentJV.Text("Description")
                                Exit For
                            End If
                        End If
                    Next i

                    ' A separate loop is needed so that the Exit For of the investment search
                    ' cannot end the share of profit search.
                    For i = 0 To .Rows.Count - 1
                        'default share P&L lookup data
                        If IsDBNumberNothing(.Rows(i).Cells("Fin_COA_Code").Tag) > 0 Then
                            If .Rows(i).Cells("Fin_COA_Code").Tag = gSharePLAssociate Then 'Share Profit Assciates (Profit and Loss Account)

                                .Rows(i).Cells("Fin_COA_Code").Tag = cboSharePLofJV.Text("Fin_COA_Code")
                                .Rows(i).Cells("Fin_COA_Code").Value = cboSharePLofJV.Text("COA_Code")
                                .Rows(i).Cells("Description").Tag = cboSharePLofJV.Text("Fin_COA_Code")
                                .Rows(i).Cells("Description").Value = cboSharePLofJV.Text("Description")
                                Exit For
                            End If
                        End If
                    Next i
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Points the investment, share of profit and tax lookups at either M_GroupProfile (associates)
    ''' or M_GroupProfile_JVEquity, each joined to M_COA_LevelFour on a different profile column. It
    ''' then preselects a default account in each. Any exception is swallowed, leaving the lookups
    ''' as far as they got.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef bIsAssociates As Boolean, ByRef cboInvestment As FMerge_LookUp, ByRef cboPnlShare As FMerge_LookUp, ByRef cboTax As FMerge_LookUp) As Boolean

        Try
            With cboInvestment
                .ConnectionString = strConnection
                .assemblyName = "ObreRix"

                If bIsAssociates = True Then
                    .AddFormName = "M_GroupProfile"
                    .AddFormDescription = "Group Profile"
                    ' The join column decides which account the lookup offers: AssociateDebit
                    ' here, AssociateCredit for the share lookup and TaxOfAssociates for the tax
                    ' lookup.
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_GroupProfile A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                 "     AssociateDebit = Fin_COA_Code"
                Else
                    .AddFormName = "M_GroupProfile_JVEquity"
                    .AddFormDescription = "JV - Equity profile"
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_GroupProfile_JVEquity A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                 "     InvestmentJVEquity = Fin_COA_Code"
                End If
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

            With cboPnlShare
                .ConnectionString = strConnection
                .assemblyName = "ObreRix"

                If bIsAssociates = True Then
                    .AddFormName = "M_GroupProfile"
                    .AddFormDescription = "Group Profile"
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_GroupProfile A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                 "     AssociateCredit = Fin_COA_Code"
                Else
                    .AddFormName = "M_GroupProfile_JVEquity"
                    .AddFormDescription = "JV - Equity profile"
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_GroupProfile_JVEquity A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                        "     ShareOfJVEquity = Fin_COA_Code"
                End If
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

            With cboTax
                .ConnectionString = strConnection
                .assemblyName = "ObreRix"

                If bIsAssociates = True Then
                    .AddFormName = "M_GroupProfile"
                    .AddFormDescription = "Group Profile"
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_GroupProfile A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                 "     TaxOfAssociates = Fin_COA_Code"
                Else
                    .AddFormName = "M_GroupProfile_JVEquity"
                    .AddFormDescription = "JV - Equity profile"
                    .SetQuerry = "SELECT Fin_COA_Code, COA_Code, Description FROM M_GroupProfile_JVEquity A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON " & _
                                 "     TaxOfJVEquity = Fin_COA_Code"
                End If
                .WhereClause = "WHERE A.GroupCode = '" & gCompanyCode & "'"
                .ReturnValue = "Description"
            End With

            ' For associates, the defaults come from the globals gInvAssociate, gSharePLAssociate
            ' and gTaxOfAssociate.
            If bIsAssociates = True Then
                cboInvestment.ReturnID(gInvAssociate, "Fin_COA_Code")
                cboPnlShare.ReturnID(gSharePLAssociate, "Fin_COA_Code")
                cboTax.ReturnID(gTaxOfAssociate, "Fin_COA_Code")
            Else
                ' In the JV branch, NCIofIncome holds ShareOfJVEquity and NCIofInvestment holds
                ' TaxOfJVEquity. The names are kept as they stand.
                Dim INVAssociate As String = ""
                Dim NCIofIncome As String = ""
                Dim NCIofInvestment As String = ""

                Dim strSql As String
                Dim ds As New DataSet

                ' The defaults are read from the group's JV equity profile row. If no row exists,
                ' all three stay empty strings and are passed to ReturnID as such.
                strSql = "SELECT InvestmentJVEquity, ShareOfJVEquity, TaxOfJVEquity FROM M_GroupProfile_JVEquity WITH (NOLOCK) " & _
                         "WHERE GroupCode = '" & gCompanyCode & "'"
                ds = gf_ExecuteDataset(strSql)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    INVAssociate = IsDBStrNull(.Item("InvestmentJVEquity"))
                                    NCIofIncome = IsDBStrNull(.Item("ShareOfJVEquity"))
                                    NCIofInvestment = IsDBStrNull(.Item("TaxOfJVEquity"))
                                End With
                            End If
                        End With
                    End If
                End With

                cboInvestment.ReturnID(INVAssociate, "Fin_COA_Code")
                cboPnlShare.ReturnID(NCIofIncome, "Fin_COA_Code")
                cboTax.ReturnID(NCIofInvestment, "Fin_COA_Code")

            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Runs Finproc_M_Entity_FormulaBasedInsert for the group, batch type 2 and the chosen period,
    ''' and binds the result to the grid. It swaps the entity and investing-company columns for
    ''' lookup columns and adds the working columns at indexes 4 to 9. It also sets up the batch
    ''' name lookup for the given form type.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As FMerge_DataGridViewEntry _
                              , ByRef cboBatch As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef sBatchFormName As String) As Boolean

        Dim ds As DataSet
        Dim sp1 As SqlClient.SqlParameter
        Dim sp2 As SqlClient.SqlParameter
        Dim sp3 As SqlClient.SqlParameter
        Dim strStoredProcedure As String

        strStoredProcedure = "Finproc_M_Entity_FormulaBasedInsert"

        sp1 = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
        sp2 = New SqlClient.SqlParameter("@BatchType", SqlDbType.Int)
        sp3 = New SqlClient.SqlParameter("@FinPeriodCode", SqlDbType.Int)

        sp1.Value = gCompanyCode
        sp2.Value = 2
        sp3.Value = cboPeriod.Text("Fin_Period_Code")

        ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, sp1, sp2, sp3)

        With dgvDetails
            .Columns.Clear()
            ' Columns are cleared first, so calling this again rebuilds the layout from scratch
            ' instead of adding duplicate columns.
            .DataSource = ds.Tables(0)
            .Refresh()

            ' The code columns are hidden by name, which requires the procedure to return columns
            ' called EntityCode and InvestingCode.
            .Columns("EntityCode").Visible = False
            .Columns("InvestingCode").Visible = False

            ' The bound column at index 1 is replaced by an unbound lookup column, so its data no
            ' longer comes from the DataSource. The loop further down copies it back.
            .Columns.RemoveAt(1)
            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Entity"
            .Columns(1).Tag = "Fin_Entity_Main_Code"
            .Columns(1).Width = Len(.Columns(1).HeaderText) * 25
            .Columns(1).Name = "Entity"

            ' After the swap at index 1, index 3 is still the fourth column of the result set. It
            ' is replaced the same way and made read-only.
            .Columns.RemoveAt(3)
            .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(3).HeaderText = "Investing Company"
            .Columns(3).Tag = "Fin_Entity_Main_Code"
            .Columns(3).Width = Len(.Columns(3).HeaderText) * 25
            .Columns(3).Name = "InvestingCompany"
            .Columns(3).ReadOnly = True

            .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(4).HeaderText = "Cost of Investment"
            .Columns(4).Width = Len(.Columns(4).HeaderText) * 15
            .Columns(4).Name = "CostInvestment"
            .Columns(4).ReadOnly = True

            ' Named "Percentage" with Tag "Type". The lookup built for column 5 in
            ' gf_DatagridLookupColumn returns a list of Type and Percentage rows.
            .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(5).HeaderText = "% of Shareholding"
            .Columns(5).Width = Len(.Columns(5).HeaderText) * 12
            .Columns(5).Tag = "Type"
            .Columns(5).Name = "Percentage"
            .Columns(5).ReadOnly = False

            .Columns.Insert(6, New DataGridViewTextBoxColumn)
            .Columns(6).HeaderText = "Remark"
            .Columns(6).Name = "Remark"
            .Columns(6).Width = Len(.Columns(6).HeaderText) * 25

            .Columns.Insert(7, New FMerge_DataGridViewEntry.ProgressColumn)
            .Columns(7).HeaderText = "Progress"
            .Columns(7).Name = "Progress"
            .Columns(7).Width = Len(.Columns(7).HeaderText) * 16
            .Columns(7).ReadOnly = True

            .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(8).HeaderText = "Status"
            .Columns(8).Name = "Status"
            .Columns(8).Width = Len(.Columns(8).HeaderText) * 16
            .Columns(8).ReadOnly = True

            .Columns.Insert(9, New DataGridViewCheckBoxColumn)
            .Columns(9).HeaderText = "Select"
            .Columns(9).Width = Len(.Columns(9).HeaderText) * 10
            .Columns(9).Name = "Select"
            .Columns(9).ReadOnly = False

            ' Grid row i is assumed to match table row i. Items 1 and 3 become the displayed
            ' names, and items 0 and 2 become the Tags that later code uses as entity and
            ' investing-company ids. The procedure's first four columns must keep that order.
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                .Rows(i).Cells(1).Value = ds.Tables(0).Rows(i).Item(1)
                .Rows(i).Cells(1).Tag = ds.Tables(0).Rows(i).Item(0)
                .Rows(i).Cells(3).Value = ds.Tables(0).Rows(i).Item(3)
                .Rows(i).Cells(3).Tag = ds.Tables(0).Rows(i).Item(2)
            Next

            .RowHeadersVisible = False

            .AddNumberBox(True, 12, 0)
        End With

        'Load Batch Name 
        With cboBatch
            .ConnectionString = strConnection
            ' Lists distinct saved batch names for the current group and for the form type held in
            ' sBatchFormName.
            .SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_MIExchangeReserve_ShareofProfit_Default WITH (NOLOCK) "
            .WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND W_Type='" & QuoteSqlText(sBatchFormName) & "' "
            .ReturnValue = "Description"
        End With

    End Function

    ''' <summary>
    ''' Doubles every single quote so the value can be placed inside a T-SQL string literal. For
    ''' example, O'Neil becomes O''Neil. Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Shared Function QuoteSqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Prepares the drop-down content for the clicked grid cell, chosen by column index: 1 lists
    ''' entities, 3 lists group entities, and 5 lists the three holding percentages of the row's
    ''' entity. Clicking column 9 clears its error text. Exceptions are swallowed.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef ClickRow As Integer)
        Dim strSql1 As String
        Dim strSql2 As String
        Dim strSql3 As String
        Dim strEntity As String

        Try
            strSql1 = ""
            strSql2 = ""
            strSql3 = ""
            ' Reads the entity id from column 1's Tag in the clicked row. A Tag of Nothing becomes
            ' a Nothing string, which VB treats as equal to "" in the test below.
            strEntity = dgDetailEntry(1, ClickRow).Tag
            Select Case ClickColumn
                Case 1
                    strSql1 = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) " & _
                    "INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
                    strSql2 = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
                    strSql3 = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, strSql1, strSql2, strSql3, "", "", "", True)
                Case 3
                    ' Offers only entities whose detail row has IsGroup = 'True', as the
                    ' candidates for investing company.
                    strSql1 = "SELECT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON " & _
                               "     M_Entity_Details.Fin_Entity_Main_Code =M_Entity_Main.Fin_Entity_Main_Code "
                    strSql2 = "WHERE Group_Code = '" & gCompanyCode & "' AND IsGroup='True' "
                    strSql3 = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, strSql1, strSql2, strSql3, "", "", "", True)
                Case 5
                    If strEntity <> "" Then
                        strEntity = QuoteSqlText(strEntity)
                        ' Returns three rows labelled 'Shareholding 1' to '3', carrying the
                        ' entity's ImmediateHolding, IntermediateHolding and UltimateHolding with
                        ' NULL shown as 0. The lookup returns the Percentage column.
                        strSql1 = "WITH Share(Type, Percentage) AS " & _
                                    "    ( " & _
                                    "        SELECT 'Shareholding 1', ISNULL(ImmediateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & strEntity & "' " & _
                                    "        UNION ALL " & _
                                    "        SELECT 'Shareholding 2', ISNULL(IntermediateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & strEntity & "' " & _
                                    "        UNION ALL " & _
                                    "        SELECT 'Shareholding 3', ISNULL(UltimateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '" & strEntity & "' " & _
                                    "    ) SELECT Type, Percentage FROM Share"
                        strSql2 = ""
                        strSql3 = "Percentage"
                    Else
                        ' With no entity chosen, the same query shape is kept but filtered on
                        ' entity code '0'.
                        strSql1 = "WITH Share(Type, Percentage) AS " & _
                                    "    ( " & _
                                    "        SELECT 'Shareholding 1', ISNULL(ImmediateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '0' " & _
                                    "        UNION ALL " & _
                                    "        SELECT 'Shareholding 2', ISNULL(IntermediateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '0' " & _
                                    "        UNION ALL " & _
                                    "        SELECT 'Shareholding 3', ISNULL(UltimateHolding, 0) FROM M_Entity_Main WITH (NOLOCK) " & _
                                    "        WHERE Group_Code = '" & gCompanyCode & "' AND Fin_Entity_Main_Code = '0' " & _
                                    "    ) SELECT Type, Percentage FROM Share"
                        strSql2 = ""
                        strSql3 = "Percentage"
                    End If
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(ClickColumn).Tag, strConnection, strSql1, strSql2, strSql3, "", "", "", False)
                Case 9
                    ' Ticking Select clears any error left on that checkbox by an earlier
                    ' validation.
                    dgDetailEntry.Rows(ClickRow).Cells(ClickColumn).ErrorText = ""
            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces a saved batch inside one transaction. It logs a delete audit if the batch already
    ''' exists, deletes the rows for that batch name and form type, then logs an insert audit and
    ''' inserts one row per ticked grid row. An audit failure or any exception rolls the transaction
    ''' back and returns False.
    ''' </summary>
    Public Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp, ByRef strBatchName As String, ByRef txtAggregate As FMerge_TextBox, ByRef chkrestrict As CheckBox, ByRef sBatchFormName As String) As Boolean
        Dim spGroup As SqlClient.SqlParameter
        Dim spEntity As SqlClient.SqlParameter
        Dim spInvesting As SqlClient.SqlParameter
        Dim spPercentage As SqlClient.SqlParameter
        Dim spFJCodeBS As SqlClient.SqlParameter
        Dim spFJCodePL As SqlClient.SqlParameter

        Dim spBatchName As SqlClient.SqlParameter
        Dim spIsGroup As SqlClient.SqlParameter
        Dim spIsRestrict As SqlClient.SqlParameter
        Dim spW_Type As SqlClient.SqlParameter
        Dim spTempCol1 As SqlClient.SqlParameter
        Dim spTempCol2 As SqlClient.SqlParameter
        Dim spTempCol3 As SqlClient.SqlParameter
        Dim spTempCol4 As SqlClient.SqlParameter
        Dim spTempCol5 As SqlClient.SqlParameter
        Dim spTempCol6 As SqlClient.SqlParameter

        Dim strStoredProcedure As String
        Dim i As Integer
        Dim intSelectRecord As Integer
        Dim objForeignExchangeReserve As clsWMIForeignExchangeReserve

        Try
            spGroup = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            spEntity = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            spInvesting = New SqlClient.SqlParameter("@InvestingCo", SqlDbType.Int)
            spPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Decimal)
            spFJCodeBS = New SqlClient.SqlParameter("@Fin_COA_Code_BS", SqlDbType.Int)
            spFJCodePL = New SqlClient.SqlParameter("@Fin_COA_Code_PL", SqlDbType.Int)

            spBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            spIsGroup = New SqlClient.SqlParameter("@IsGroup", SqlDbType.Bit)
            spIsRestrict = New SqlClient.SqlParameter("@IsRestrict", SqlDbType.Bit)
            spW_Type = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)
            spTempCol1 = New SqlClient.SqlParameter("@TempCol1", SqlDbType.NVarChar, 255)
            spTempCol2 = New SqlClient.SqlParameter("@TempCol2", SqlDbType.NVarChar, 255)
            spTempCol3 = New SqlClient.SqlParameter("@TempCol3", SqlDbType.NVarChar, 255)
            spTempCol4 = New SqlClient.SqlParameter("@TempCol4", SqlDbType.NVarChar, 255)
            spTempCol5 = New SqlClient.SqlParameter("@TempCol5", SqlDbType.NVarChar, 255)
            spTempCol6 = New SqlClient.SqlParameter("@TempCol6", SqlDbType.NVarChar, 255)

            strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultDelete"

            ' The transaction starts before the audit and delete calls, so the delete and the
            ' inserts commit or roll back together.
            gf_BeginTrans()
            spGroup.Value = gCompanyCode
            spBatchName.Value = strBatchName
            spW_Type.Value = sBatchFormName

            objForeignExchangeReserve = New clsWMIForeignExchangeReserve
            ' The delete audit is written only when the existing-batch check returns 1. The delete
            ' procedure below runs either way.
            If objForeignExchangeReserve.gf_RetrieveDeleteRecord(strBatchName, sBatchFormName) = 1 Then
                'Add Audit 
                If gf_AuditTrialInsert(sBatchFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

            End If

            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, spGroup, spBatchName, spW_Type)

            ' These parameter values are the same for every inserted row, so they are set once
            ' outside the loop.
            spIsGroup.Value = Nothing
            spIsRestrict.Value = chkrestrict.Checked
            spFJCodePL.Value = Nothing
            spTempCol1.Value = txtAggregate.Text
            spTempCol3.Value = Nothing
            spTempCol4.Value = Nothing
            spTempCol5.Value = Nothing
            spTempCol6.Value = Nothing


            ' The loop stops at the first ticked row, so the count is only ever 0 or 1 and serves
            ' as a flag.
            intSelectRecord = 0
            If dgvDetail.Rows.Count > 0 Then
                For i = 0 To dgvDetail.Rows.Count - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = True Then
                        intSelectRecord = intSelectRecord + 1
                        Exit For
                    End If
                Next
            End If

            ' With no row ticked, only the delete is committed, so saving an empty selection
            ' removes the batch.
            If intSelectRecord <> 0 Then
                'Add Audit 
                If gf_AuditTrialInsert(sBatchFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    gf_SaveRecord = False
                    Exit Function
                End If

                strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultInsert"

                If dgvDetail.Rows.Count > 0 Then
                    ' The same parameter objects are reused for each row; only the per-row values
                    ' change before each call.
                    For i = 0 To dgvDetail.Rows.Count - 1
                        If dgvDetail.Rows(i).Cells("Select").Value = True Then
                            spEntity.Value = dgvDetail.Rows(i).Cells("Entity").Tag
                            spInvesting.Value = dgvDetail.Rows(i).Cells("InvestingCompany").Tag
                            spPercentage.Value = dgvDetail.Rows(i).Cells("Percentage").Value
                            ' The balance sheet account code is always sent as 0, and the P&L code
                            ' stays Nothing as set above.
                            spFJCodeBS.Value = 0
                            spTempCol2.Value = IsDBStrNull(dgvDetail.Rows(i).Cells("Remark").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strStoredProcedure, spGroup, spEntity, spInvesting, spPercentage, spFJCodeBS, spFJCodePL, spBatchName, _
                            spIsGroup, spIsRestrict, spW_Type, spTempCol1, spTempCol2, spTempCol3, spTempCol4, spTempCol5, spTempCol6)

                        End If
                    Next
                End If

            End If

            gf_CommitTrans()
            Return True

        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Loads the saved batch named in cboBatch. When bIsValidatedData is set, it only reports
    ''' whether the batch has rows. Otherwise it rebuilds the grid, recomputes cost and percentage,
    ''' restores each saved row's values by matching entity and investing company, and hides every
    ''' row not in the batch.
    ''' </summary>
    Public Function gf_RetrieveRecord(ByRef sBatchFormName As String, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp, _
                               ByRef cboPeriod As FMerge_LookUp, ByRef txtAggregate As FMerge_TextBox, ByRef chkrestrict As CheckBox, Optional ByRef chkAll As CheckBox = Nothing, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim ds As DataSet
        Dim dt As DataTable
        Dim strStoredProcedure As String
        Dim sp1 As SqlClient.SqlParameter
        Dim sp2 As SqlClient.SqlParameter
        Dim sp3 As SqlClient.SqlParameter

        Dim drRow() As DataRow
        Try
            sp1 = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            sp2 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sp3 = New SqlClient.SqlParameter("@W_Type", SqlDbType.NVarChar, 100)

            strStoredProcedure = "Finproc_Trx_MIExchangeReserve_ShareofProfit_DefaultSelect"

            sp1.Value = gCompanyCode
            sp2.Value = cboBatch.Text
            sp3.Value = sBatchFormName

            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strStoredProcedure, sp1, sp2, sp3)

            If bIsValidatedData = True Then
                If ds.Tables(0).Rows.Count > 0 Then
                    gf_RetrieveRecord = True
                    Exit Function
                Else
                    ' Returns before any grid work, so this check mode leaves the form unchanged.
                    gf_RetrieveRecord = False
                    Exit Function
                End If
            End If

            If ds.Tables(0).Rows.Count > 0 Then
                dt = ds.Tables(0)
                ' The grid is rebuilt and cost and default percentage are filled first. Saved
                ' percentages written below then override the defaults.
                Call gf_dgvInitialize(dgvDetail, cboBatch, cboPeriod, sBatchFormName)
                Call gf_CostOfInvestment_Percentage(dgvDetail, cboPeriod)
                If chkShowAll Is Nothing = False Then chkShowAll.Checked = False
                If chkAll Is Nothing = False Then chkAll.Checked = False
                ' Set only when saved rows exist. A batch with no rows exits next and returns
                ' False without touching the grid.
                bBatchValidate = True
            Else
                Exit Function
            End If

            If dgvDetail.Rows.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For i As Integer = 0 To dgvDetail.Rows.Count - 1
                        ' Builds a filter from the row's Tags; for example, entity 12 and
                        ' investing company 7 give "EntityCode=12 AND InvestingCo=7". Only the
                        ' first match is used.
                        drRow = dt.Select("EntityCode=" & dgvDetail.Rows(i).Cells("Entity").Tag & " AND " & "InvestingCo=" & dgvDetail.Rows(i).Cells("InvestingCompany").Tag & "")
                        If drRow.Length > 0 Then
                            dgvDetail.Rows(i).Cells("Percentage").Value = IsDBStrNull(drRow(0)("Percentage").ToString)
                            dgvDetail.Rows(i).Cells("Remark").Value = IsDBStrNull(drRow(0)("TempCol2").ToString)

                            dgvDetail.Rows(i).Cells("Select").Value = True

                            ' Batch name, aggregate code and restrict flag are overwritten on
                            ' every match, so the last matched row's values remain.
                            cboBatch.Text = IsDBStrNull(drRow(0)("BatchName").ToString)
                            txtAggregate.Text = IsDBStrNull(drRow(0)("TempCol1").ToString)
                            ' IsRestrict may be NULL in the table; it is shown as unchecked rather
                            ' than assigned from DBNull.
                            If drRow(0)("IsRestrict") Is DBNull.Value = True Then
                                chkrestrict.Checked = False
                            Else
                                chkrestrict.Checked = drRow(0)("IsRestrict")
                            End If
                        End If
                    Next
                End If
            End If

            If ds.Tables(0).Rows.Count > 0 Then
                ' After the restore, only rows marked Select stay visible, so the grid shows just
                ' the batch contents.
                For i As Integer = 0 To dgvDetail.RowCount - 1
                    If dgvDetail.Rows(i).Cells("Select").Value = False Then
                        dgvDetail.Rows(i).Visible = False
                    Else
                        dgvDetail.Rows(i).Visible = True
                    End If
                Next
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Public Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboBatch As FMerge_LookUp _
                                , ByRef txtAggregateCode As FMerge_TextBox, Optional Type As String = "Save") As Boolean
        Dim i As Integer
        Dim dtTable As DataTable
        Dim dtColumn1 As DataColumn
        Dim dtColumn2 As DataColumn
        Dim intSelectRecord As Integer
        Dim ds As DataSet
        Dim strSql As String
        Dim cnt As Integer
        Try
            ErrorProvider.Clear()
            gf_Validate = True
            'Check entity formula based count is more than 0
            If Type = "Save" Then
                If cboBatch.Text.Trim = "" Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("InvalidBatchName"))
                    gf_Validate = False
                    Exit Function
                End If

                If cboBatch.Text.Length > 255 Then
                    ErrorProvider.SetError(cboBatch, clsError.resourcesError.GetString("Max255Char"))
                    gf_Validate = False

                    Exit Function
                End If
            End If

            If Type = "Process" Then
                strSql = "SELECT COUNT(*) FROM M_Entity_Formula WITH (NOLOCK) WHERE GroupCode = '" & gCompanyCode & "'"

                ds = gf_ExecuteDataset(strSql)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                If .Rows(0).Item(0) = 0 Then
                                    gclsError.gf_ErrorHandler("InvalidEntityFormula", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                    gf_Validate = False
                                    Exit Function
                                End If
                            End If
                        End With
                    End If
                End With

                If txtAggregateCode.Text = "" Then
                    ErrorProvider.SetError(txtAggregateCode, clsError.resourcesError.GetString("InvalidAggregateCode2"))
                    gf_Validate = False
                    Exit Function
                End If

            End If

            intSelectRecord = 0
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        ' In a single-line If, both statements after Then depend on the condition,
                        ' so the loop ends at the first ticked row.
                        If .Rows(i).Cells("Select").Value Then intSelectRecord += 1 : Exit For
                    Next
                End If
            End With

            If intSelectRecord = 0 Then
                ErrorProvider.SetError(dgvDetail, clsError.resourcesError.GetString("SelectRecordProceed"))
                gf_Validate = False
                Exit Function
            End If

            dtTable = New DataTable

            dtColumn1 = dtTable.Columns.Add("Entity", GetType(Integer))
            dtColumn2 = dtTable.Columns.Add("InvestingCompany", GetType(Integer))

            ' Cell errors are set on every ticked row without exiting early, so the user sees all
            ' problems at once; the result is already False by then.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value Then
                            'validate Entity cannot be empty
                            If .Rows(i).Cells("Entity").Value = "" Then
                                .Rows(i).Cells("Entity").ErrorText = clsError.resourcesError.GetString("InvalidcboEntity")
                                gf_Validate = False
                            Else
                                .Rows(i).Cells("Entity").ErrorText = ""
                            End If

                            'Validate Investing Company cannot be empty
                            If .Rows(i).Cells("InvestingCompany").Value = "" Then
                                .Rows(i).Cells("InvestingCompany").ErrorText = clsError.resourcesError.GetString("InvalidcboInvest")
                                gf_Validate = False
                            Else
                                .Rows(i).Cells("InvestingCompany").ErrorText = ""
                            End If

                            'Validate % of Shareholding cannot be empty
                            If .Rows(i).Cells("Percentage").Value = "" Then
                                .Rows(i).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("GWA_Percentage")
                                gf_Validate = False
                            Else
                                .Rows(i).Cells("Percentage").ErrorText = ""

                                ' Accepted percentages are -100 to 100 excluding 0. For example,
                                ' -100 passes, while 150 and 0 are rejected. A value CDbl cannot
                                ' convert throws, is reported by the Catch, and returns False.
                                If CDbl(.Rows(i).Cells("Percentage").Value) < -100 Then
                                    .Rows(i).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                    gf_Validate = False
                                End If

                                If CDbl(.Rows(i).Cells("Percentage").Value) > 100 Then
                                    .Rows(i).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                    gf_Validate = False
                                End If

                                If CDbl(.Rows(i).Cells("Percentage").Value) = 0 Then
                                    .Rows(i).Cells("Percentage").ErrorText = clsError.resourcesError.GetString("InvalidPercentage")
                                    gf_Validate = False
                                End If
                            End If

                            ' Collects the id pair of each ticked row for the duplicate check that
                            ' follows.
                            dtTable.Rows.Add(IsDBNumberNull(.Rows(i).Cells("Entity").Tag), IsDBNumberNull(.Rows(i).Cells("InvestingCompany").Tag))
                        End If
                    Next
                End If
            End With

            If dtTable.Rows.Count > 0 Then
                For i = 0 To dtTable.Rows.Count - 1
                    'Validate same entity and Invest Co can be select once
                    cnt = dtTable.Compute("COUNT(Entity)", "Entity='" & dtTable.Rows(i)(0) & "' " & _
                    "AND InvestingCompany='" & dtTable.Rows(i)(1) & "' ")

                    If cnt > 1 Then
                        gclsError.gf_ErrorHandler("DuplicateEntityInvCo", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                        gf_Validate = False
                        Exit Function
                    End If
                Next
            End If

            Return gf_Validate

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns True when any grid row has a percentage, a remark or a tick, meaning the grid holds
    ''' user input. It returns False for an empty grid or on an exception.
    ''' </summary>
    Public Function gf_ValidateAssociateCopy(ByRef dgvDetails As FMerge_DataGridViewEntry) As Boolean
        Try

            gf_ValidateAssociateCopy = False

            With dgvDetails
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("Percentage").Value) <> "" Or IsDBStrNull(.Cells("Remark").Value) <> "" Or .Cells("Select").Value = True Then
                                gf_ValidateAssociateCopy = True
                                Exit Function
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gf_ValidateAssociateCopy = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Fills each row's column 4 with the cost summed by gf_InvestmentCost, using the column 3 Tag
    ''' as investing company and the column 1 Tag as entity. Column 5 gets the entity's
    ''' ImmediateHolding, formatted for the number box. It relies on the column order made by
    ''' gf_dgvInitialize.
    ''' </summary>
    Public Function gf_CostOfInvestment_Percentage(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef cboPeriod As FMerge_LookUp) As Boolean
        'Populate cost of investment and percentage of shareholding
        With dgvDetail
            If .RowCount > 0 Then
                For i As Integer = 0 To .RowCount - 1
                    .Rows(i).Cells(4).Value = gf_InvestmentCost(.Rows(i).Cells(3).Tag, .Rows(i).Cells(1).Tag)
                    .Rows(i).Cells(5).Value = gf_NumBoxFormatNumber(IsDBNumberNull(gf_EntityShareHolderPercentage(.Rows(i).Cells(1).Tag)))
                Next
            End If
        End With
    End Function

    ''' <summary>
    ''' Checks the user group's save right when blnIsSave is True and its delete right otherwise.
    ''' Any exception is reported and treated as no permission.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef sCode As String, ByRef blnIsSave As Boolean) As Boolean
        Try
            'Validate User Security
            gf_ValidateUserSecurities = True

            If blnIsSave = True Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sCode, clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(sCode, clsData.UserGroupId)
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateUserSecurities = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Checks the user group's process right for the form code; an exception is reported and
    ''' returns False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities(ByRef sCode As String) As Boolean
        Try
            'Validate User Security
            gf_ValidateBatchProcessUserSecurities = True
            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm(sCode, clsData.UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateBatchProcessUserSecurities = False
            Exit Function
        End Try
    End Function

End Class
