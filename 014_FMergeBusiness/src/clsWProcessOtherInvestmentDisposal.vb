' Supports disposing of an "other investment" entity: it sets up the form's lookups and entry
' grids, works out the disposed holding percentage and cost from Trx_Investing_Company, and posts
' a disposal journal through a stored procedure. It also loads trial-balance rows from the
' workbook sheet "TB$" into Trx_OtherInvestment_TBImport, tagged "DispOth" with sub-group 0. Those
' batches can be listed by date and deleted inside one transaction. Every query is scoped by the
' global gCompanyCode. pclsPeriod is the only per-instance state and is used just to resolve a
' period's end date.
Imports DrateTix
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class clsWProcessOtherInvestmentDisposal
    Inherits clsWProcessTB
    ''' <summary>
    ''' Resolves a period code to its EndDate for gf_ShareHolderPercentage; it is created once per
    ''' instance and reused on every call.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Points three lookups at company-scoped SQL, fills the period lookup and labels it, then adds
    ''' nine columns to the entry grid when one is given. There is no Try here, so a failure reaches
    ''' the caller instead of returning False.
    ''' </summary>
    Public Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef dgvTBForex As FMerge_DataGridViewEntry, ByRef lblPeriod As Label, ByRef cboOtherInvestment As FMerge_LookUp) As Boolean
        ' Copies the global year type into the inherited field so the label set below shows it.
        pgTransactionYearType = gTransactionYearType

        With cboGroup
            .ConnectionString = strConnection
            ' Lists only companies that appear as Investing_Company. DISTINCT collapses the
            ' repeated rows the Trx_Entity_History join yields for an entity with several history
            ' records.
            .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description,Imediate_Holding_Company_Code FROM Trx_Investing_Company INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        With cboEntity
            .ConnectionString = strConnection
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "
            ' The type filter applies to each history row, so an entity still appears when at
            ' least one of its history rows has a type code other than 3, 5 or 6.
            .WhereClause = "Where Group_Code='" & gCompanyCode & "' AND Trx_Entity_History.EntityTypeCode NOT IN (3,5,6)"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        'Retrieve list of account code of M_COA_LevelFour
        With cboOtherInvestment
            .ConnectionString = strConnection
            ' The four-level join lets the filter below reach COA_LevelOne_Code from a level-four
            ' account.
            .SetQuerry = "SELECT Fin_COA_Code, COA_Code, M_COA_LevelFour.Description " & _
                                 "FROM M_COA_LevelFour " & _
                                 "INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON " & _
                                 "     M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code " & _
                                 "     INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON " & _
                                 "     M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code " & _
                                 "     INNER JOIN dbo.M_COA_LevelOne WITH (NOLOCK) ON " & _
                                 "     M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code"
            ' Keeps only this company's level-four accounts whose level-one code is '10'.
            .WhereClause = "WHERE M_COA_LevelFour.GroupCode = '" & gCompanyCode & "' AND COA_LevelOne_Code = '10'"
            .ReturnValue = "Description"
        End With

        gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType

        'Initialize DGTBEntry
        If Not dgvTBForex Is Nothing Then
            With dgvTBForex
                .Columns.Insert(0, New FMerge_DataGridViewEntry.CalendarColumn)
                .Columns(0).HeaderText = "Date"
                ' Tag carries the field name a column binds to. Columns 1 and 2 both use
                ' Fin_COA_Code, so the account code and its description refer to the same account.
                .Columns(0).Tag = "Trx_Date"
                ' Widths come from header text lengths, for example Len("Date") * 60 = 240 and
                ' Len("Account Code") * 25 = 300.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 60

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                ' This width comes from column 0's header: Len("Date") = 4, times 60 gives 240.
                .Columns(1).Width = Len(.Columns(0).HeaderText) * 60

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_COA_Code"
                .Columns(2).Width = Len(.Columns(1).HeaderText) * 25

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Debit"
                ' Columns 3 to 8 take their widths from "Description" (11 characters): 11 * 10 =
                ' 110 here, 11 * 5 = 55 for the rate, and 11 * 8 = 88 for the forex and
                ' import-type columns.
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 10

                .Columns.Insert(4, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Credit"
                .Columns(4).Width = Len(.Columns(2).HeaderText) * 10

                .Columns.Insert(5, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Forex Rate "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 5

                .Columns.Insert(6, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Forex Debit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 8
                ' The forex debit and credit columns are read-only, so users cannot type into
                ' them.
                .Columns(6).ReadOnly = True
                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Forex Credit"
                .Columns(7).Width = Len(.Columns(2).HeaderText) * 8
                .Columns(7).ReadOnly = True
                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "ImportType"
                .Columns(8).Width = Len(.Columns(2).HeaderText) * 8
                ' ImportType stays in the grid for each row but is never shown.
                .Columns(8).Visible = False

            End With
        End If
        gf_IntializeForm = True
    End Function

    ''' <summary>
    ''' Finds the end date of intPeriod, sums the negative NoOfSharePurchased rows dated on or
    ''' before it, flips the sign, divides by the sum of distinct TotalShareIssued values and
    ''' multiplies by 100. For example, -300 and -200 against 1000 issued gives 500 / 1000 * 100 =
    ''' 50. Errors are reported and 0 is returned.
    ''' </summary>
    Public Function gf_ShareHolderPercentage(ByRef cbInvesting As Integer, ByVal cboEntity As Integer, ByRef intPeriod As Integer) As Double
        Dim dstData As DataSet
        Dim strQuery As String
        Dim dtmPeriodEndDate As Date
        Try
            ' .Date drops any time part, so the comparison below works on whole days.
            dtmPeriodEndDate = CDate(pclsPeriod.gf_RetrieveRecord(intPeriod, "EndDate")).Date
            ' Both sides go through CONVERT style 101 (mm/dd/yyyy) to strip times, so trades on
            ' the end date itself count. ISNULL gives 0 when no row matches, because SUM over no
            ' rows is NULL. SUM(DISTINCT TotalShareIssued) adds each different issued total once:
            ' 1000 and 2000 give 3000.
            strQuery = "SELECT  ISNULL(((SUM(NoOfSharePurchased * -1)/SUM(DISTINCT TotalShareIssued)) * 100),0)  AS Share " & _
                        "FROM Trx_Investing_Company WITH (NOLOCK) " & _
                        "WHERE Fin_Entity_Main_Code=" & cboEntity & " AND Investing_Company=" & cbInvesting & " AND " & _
                        "      CONVERT(DATETIME, CONVERT(char(10), TrxDate, 101)) <= " & _
                        "      CONVERT(DATETIME, CONVERT(char(10), '" & FormatDateStr(dtmPeriodEndDate) & "' , 101)) AND " & _
                        "      NoOfSharePurchased < 0"

            dstData = gf_ExecuteDataset(strQuery)
            If dstData.Tables(0).Rows.Count > 0 Then
                ' The aggregate always returns one row. Its text is converted implicitly to Double
                ' when it is assigned to the result.
                gf_ShareHolderPercentage = dstData.Tables(0).Rows(0).Item(0).ToString
                Exit Function
            End If

        Catch ex As Exception
            gf_ShareHolderPercentage = 0
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sums the negative EntityAssociateCost rows for the entity and investor and flips the sign:
    ''' -4000 and -1000 give 5000. Unlike the percentage, there is no date cut-off.
    ''' </summary>
    Public Function gf_InvestmentCost(ByRef cbInvesting As Integer, ByVal cboEntity As Integer) As Double
        Dim dstData As DataSet
        Dim strQuery As String
        Try

            strQuery = "SELECT (SUM(EntityAssociateCost)* -1) AS Cost " & _
                        " FROM Trx_Investing_Company WHERE Fin_entity_main_code=" & cboEntity & " AND Investing_Company=" & cbInvesting & " AND EntityAssociateCost < 0"

            dstData = gf_ExecuteDataset(strQuery)
            If dstData.Tables(0).Rows.Count > 0 Then
                ' With no matching rows SUM is NULL, so ToString gives an empty string. Converting
                ' that to Double throws, which lands in the Catch and yields 0.
                gf_InvestmentCost = dstData.Tables(0).Rows(0).Item(0).ToString
                Exit Function
            End If

        Catch ex As Exception
            ' This Catch does not call gclsError, so the caller just receives 0.
            gf_InvestmentCost = 0
        End Try
    End Function

    ''' <summary>
    ''' Fills thirteen parameters and runs Movement_OtherInvestment_Journal_Disposal. It hands the
    ''' generated journal number back through sFinJournalCode, which on entry holds a journal to
    ''' reverse or is empty. It returns False if the number comes back empty or anything throws.
    ''' </summary>
    Public Function gf_GenerateJournal(ByVal cboEntity As FMerge_LookUp, ByVal cboGroup As FMerge_LookUp, ByVal dtDate As DateTimePicker, ByVal sPercentage As Integer, ByVal cboOtherInvestment As FMerge_LookUp, Optional ByRef sFinJournalCode As String = "") As Boolean
        Dim dstResults As DataSet
        Dim sGroupParam As SqlParameter

        Dim sSubGroupParam As SqlParameter
        Dim sEntityParam As SqlParameter
        Dim sFromPeriodParam As SqlParameter
        Dim sToPeriodParam As SqlParameter

        Dim sTrxDate As SqlParameter
        Dim sUserID As SqlParameter
        Dim sOtherInvestmentDebit As SqlParameter
        Dim sReverseJournal As SqlParameter
        Dim sPercentageiDebit As SqlParameter
        Dim sJournalNo As SqlParameter
        Dim sComputeEntity As SqlParameter
        Dim sComputeSubgroup As SqlParameter

        Dim strProcName As String
        Try
            dstResults = New DataSet
            sGroupParam = New SqlParameter("@FinGroup", SqlDbType.Int)
            sSubGroupParam = New SqlParameter("@FinSubGroup", SqlDbType.Int)
            sEntityParam = New SqlParameter("@FinEntity", SqlDbType.Int)
            sFromPeriodParam = New SqlParameter("@FinFromPeriod", SqlDbType.Int)
            sToPeriodParam = New SqlParameter("@FinToPeriod", SqlDbType.Int)

            sTrxDate = New SqlParameter("@Trx_Date", SqlDbType.DateTime)
            sUserID = New SqlParameter("@User_Id", SqlDbType.Int)
            sOtherInvestmentDebit = New SqlParameter("@OtherInvestmentDebit", SqlDbType.Int)
            sReverseJournal = New SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
            sPercentageiDebit = New SqlParameter("@Percentage", SqlDbType.Int)
            sJournalNo = New SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
            sComputeEntity = New SqlParameter("@FinJournalEntity", SqlDbType.VarChar, 50)
            sComputeSubgroup = New SqlParameter("@FinPreAcqEntity", SqlDbType.VarChar, 50)
            ' Starts optimistic; only an empty journal number or an exception turns it to False.
            gf_GenerateJournal = True

            strProcName = "Movement_OtherInvestment_Journal_Disposal"

            'Set value
            sGroupParam.Value = gCompanyCode
            ' When the selected entity is the group itself, no sub-group is sent and the group
            ' becomes @FinJournalEntity. Otherwise the group goes in as @FinSubGroup and
            ' @FinJournalEntity is left as Nothing.
            If cboEntity.Text("Fin_Entity_Main_Code") = cboGroup.Text("Fin_Entity_Main_Code") Then
                sSubGroupParam.Value = Nothing
                sComputeEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                sSubGroupParam.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sComputeEntity.Value = Nothing
            End If

            ' @FinPreAcqEntity receives the group code in both branches.
            sComputeSubgroup.Value = cboGroup.Text("Fin_Entity_Main_Code")
            sEntityParam.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' From and to periods are both derived from the one transaction date, so the procedure
            ' works on a single period.
            sFromPeriodParam.Value = gf_Period(dtDate.Value)
            sToPeriodParam.Value = gf_Period(dtDate.Value)

            sTrxDate.Value = dtDate.Value
            sUserID.Value = gLoginId

            sOtherInvestmentDebit.Value = cboOtherInvestment.Text("Fin_COA_Code")
            sPercentageiDebit.Value = sPercentage
            ' An empty code means there is no journal to reverse, and 0 is passed in its place.
            If sFinJournalCode <> "" Then
                sReverseJournal.Value = sFinJournalCode
            Else
                sReverseJournal.Value = 0
            End If

            ' Marked as output so the procedure's journal number can be read back after the call.
            sJournalNo.Direction = ParameterDirection.Output
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                                            sGroupParam, _
                                                            sSubGroupParam, _
                                                            sEntityParam, _
                                                            sFromPeriodParam, _
                                                            sToPeriodParam, _
                                                            sTrxDate, _
                                                            sUserID, _
                                                            sOtherInvestmentDebit, _
                                                            sReverseJournal, _
                                                            sPercentageiDebit, _
                                                            sJournalNo, _
                                                            sComputeEntity, _
                                                            sComputeSubgroup)

            sFinJournalCode = sJournalNo.Value

            If sFinJournalCode = "" Then
                gf_GenerateJournal = False
            End If

        Catch ex As Exception
            gf_GenerateJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the type code on the entity's open history record (EndDate IS NULL) and answers
    ''' True when it is 4. The result starts as True, so an entity with no open history row also
    ''' gives True. An exception gives False.
    ''' </summary>
    Public Function gf_IsOtherInvestment(ByVal cboEntity As Integer) As Boolean
        Dim dstData As DataSet
        Dim strQuery As String
        Dim dtbGrid As DataTable
        Try

            gf_IsOtherInvestment = True
            strQuery = "SELECT EntityTypeCode FROM M_Entity_Main Inner Join Trx_Entity_History ON M_Entity_Main.Fin_Entity_Main_Code= Trx_Entity_History.Fin_Entity_Main_Code Where M_Entity_Main.Fin_Entity_main_Code=" & cboEntity & " AND Trx_Entity_History.Fin_Entity_main_Code=" & cboEntity & " AND M_Entity_Main.Group_Code=" & gCompanyCode & " AND Trx_Entity_History.EndDate IS NULL"

            dstData = gf_ExecuteDataset(strQuery)

            dtbGrid = dstData.Tables(0)
            If dtbGrid.Rows.Count > 0 Then
                ' Only the first returned row is checked when several open history rows exist.
                If CInt(dtbGrid.Rows(0)("EntityTypeCode")) = 4 Then
                    gf_IsOtherInvestment = True
                Else
                    gf_IsOtherInvestment = False
                End If
            End If
            dtbGrid = Nothing

        Catch ex As Exception
            gf_IsOtherInvestment = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Empties the grid and rebuilds nine columns, giving each a Name so that later code can
    ''' address cells by name, such as "Forex_Debit". If dtDate is Nothing, it leaves before the Try
    ''' body does anything and the default False is returned.
    ''' </summary>
    Public Function gf_WizardAcqInitialize(ByRef dgvImportedAss As FMerge_DataGridViewEntry, _
                                            ByRef cboEntity As FMerge_LookUp, _
                                            ByRef dtDate As DateTimePicker, _
                                            ByRef sImportType As String, _
                                            ByRef dblRate As Double) As Boolean
        Dim dstResult As DataSet
        Dim sMinYear As String

        Try

            dstResult = New DataSet
            If dtDate Is Nothing Then
                Exit Function
            End If

            sMinYear = gf_retrieveMaxPeriod(pf_getMinYear())

            'Initialize Grid
            With dgvImportedAss
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "Account Code"
                .Columns(0).Tag = "Fin_COA_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(0).Name = "Fin_COA_Code"

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Description"
                .Columns(1).Tag = "Fin_COA_Code"
                ' "Description" is 11 characters, times 45 gives 495.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 45
                .Columns(1).Name = "Description"
                .Columns.Insert(2, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(2).HeaderText = "TB Debit "
                ' Len("TB Debit ") is 9 with its trailing space, so this width is 162. Later
                ' columns also size off it: 9 * 16 = 144 for TB Credit and 9 * 11 = 99 for Debit
                ' and Credit.
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 18
                ' The visible "TB Debit" and "TB Credit" headers are named Forex_Debit and
                ' Forex_Credit. The read-only "Debit" and "Credit" columns are named Debit and
                ' Credit, so code must use the names, not the headers.
                .Columns(2).Name = "Forex_Debit"
                .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(3, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "TB Credit"
                .Columns(3).Width = Len(.Columns(2).HeaderText) * 16
                .Columns(3).Name = "Forex_Credit"
                .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(4, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(4).HeaderText = "Rate"
                .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
                .Columns(4).Name = "Rate"
                .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

                .Columns.Insert(5, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(5).HeaderText = "Debit "
                .Columns(5).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(5).Name = "Debit"
                .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(5).ReadOnly = True

                .Columns.Insert(6, New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(6).HeaderText = "Credit"
                .Columns(6).Width = Len(.Columns(2).HeaderText) * 11
                .Columns(6).Name = "Credit"
                .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(7).HeaderText = "Account Type"
                .Columns(7).Tag = "Type"
                .Columns(7).Width = Len(.Columns(0).HeaderText) * 10
                ' Account Type and Level One are hidden lookup columns that carry each row's Type
                ' and COA_LevelOne_Code.
                .Columns(7).Visible = False
                .Columns(7).Name = "Type"

                .Columns.Insert(8, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(8).HeaderText = "Level One"
                .Columns(8).Tag = "COA_LevelOne_Code"
                .Columns(8).Width = Len(.Columns(0).HeaderText) * 10
                .Columns(8).Visible = False
                .Columns(8).Name = "COA_LevelOne_Code"

            End With
            gf_WizardAcqInitialize = True

        Catch ex As Exception
            gf_WizardAcqInitialize = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


    ''' <summary>
    ''' Reads sheet "TB$" of the workbook at txtLocation and validates it. It then calls the insert
    ''' procedure once per row whose first cell is not blank, sending column 0 as the account
    ''' source, column 2 as debit and column 3 as credit. Entity, period, date, investing-company
    ''' code and both rates are set once and shared by every row.
    ''' </summary>
    Public Function gf_ImportDisposalTB(ByRef txtLocation As FMerge_TextBox, _
                                         ByVal cboEntity As FMerge_LookUp, _
                                        ByRef ProgressBar As ProgressBar, _
                                         ByVal dtDate As DateTimePicker, _
                                         ByRef cboEntityInvestInfo As FMerge_LookUp, _
                                         ByVal txtPLCurRate As FMerge_NumberBox, _
                                         ByVal txtCurClosingRate As FMerge_NumberBox) As Boolean

        Dim dstPreAcq As DataSet
        Dim sGroupParam As SqlParameter
        Dim sSubGroupParam As SqlParameter
        Dim sEntityParam As SqlParameter
        Dim sPeriodParam As SqlParameter
        Dim sAccSource As SqlParameter
        Dim sDebit As SqlParameter
        Dim sCredit As SqlParameter
        Dim sTrxDate As SqlParameter
        Dim sImportType As SqlParameter
        Dim sEntityHistoryCode As SqlParameter
        Dim sFinRate As SqlParameter
        Dim sFinClosingRate As SqlParameter
        Dim strProcName As String
        Dim strPeriod As String
        Dim dstdata As DataTable
        Dim intRowCnt As Integer
        Try

            'Create new dataset
            dstPreAcq = New DataSet
            sGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sEntityParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            sSubGroupParam = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sPeriodParam = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            sAccSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            sDebit = New SqlParameter("@Debit", SqlDbType.Float)
            sCredit = New SqlParameter("@Credit", SqlDbType.Float)
            sTrxDate = New SqlParameter("@Trx_Date", SqlDbType.SmallDateTime)
            sImportType = New SqlParameter("@OthType", SqlDbType.NVarChar)
            sEntityHistoryCode = New SqlParameter("@EntityHistoryCode", SqlDbType.Int)
            sFinRate = New SqlParameter("@Forex_Rate", SqlDbType.Decimal)
            sFinClosingRate = New SqlParameter("@Forex_ClosingRate", SqlDbType.Decimal)

            ' Lets the form repaint before the workbook is opened.
            Application.DoEvents()

            ' If the workbook cannot be read, nothing is inserted and the result stays at its
            ' default False.
            If ExcelConnection(txtLocation.Text, dstPreAcq, "TB$", False) Then

                If pf_ImportCOAExcelValidation(dstPreAcq) = False Then
                    gf_ImportDisposalTB = False
                    Exit Function
                End If

                ' Set once validation passes; an exception in a later row flips it back to False.
                gf_ImportDisposalTB = True
                'Store preacq ..
                strProcName = "Finproc_Trx_OtherInvestment_TBImport_Insert"

                strPeriod = gf_Period(dtDate.Value)
                sTrxDate.Value = dtDate.Value

                ' "DispOth" and sub-group 0 are the same values gf_RetrieveAvailablePreAcq and
                ' gf_ClearDuplicateAssociateTB filter on. Changing them here would hide these rows
                ' from listing and deletion.
                sImportType.Value = "DispOth"
                sGroupParam.Value = gCompanyCode
                sSubGroupParam.Value = 0

                sEntityParam.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sPeriodParam.Value = strPeriod
                sEntityHistoryCode.Value = cboEntityInvestInfo.Text("InvestingCompanyCode")
                ' The rate texts are assigned as-is to Decimal parameters and are converted when
                ' the procedure runs.
                sFinRate.Value = txtPLCurRate.Text
                sFinClosingRate.Value = txtCurClosingRate.Text

                dstdata = dstPreAcq.Tables(0)
                ' Every row, blank or not, advances the bar by one, so with a Maximum of the row
                ' count the bar ends full.
                ProgressBar.Maximum = dstdata.Rows.Count

                For intRowCnt = 0 To dstdata.Rows.Count - 1
                    Application.DoEvents()
                    ' Rows with a blank first cell are skipped. Column 1 of the sheet is never
                    ' read.
                    If IsDBStrNull(dstPreAcq.Tables(0).Rows(intRowCnt).Item(0).ToString) <> "" Then
                        sAccSource.Value = IsDBStrNull(dstdata.Rows(intRowCnt)(0))
                        sDebit.Value = IsDBNumberNull(dstdata.Rows(intRowCnt)(2))
                        sCredit.Value = IsDBNumberNull(dstdata.Rows(intRowCnt)(3))
                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                                            sGroupParam, _
                                                            sSubGroupParam, _
                                                            sEntityParam, _
                                                            sPeriodParam, _
                                                            sTrxDate, _
                                                            sAccSource, _
                                                            sDebit, _
                                                            sCredit, _
                                                            sImportType, _
                                                            sEntityHistoryCode, _
                                                            sFinRate, _
                                                            sFinClosingRate)
                    End If
                    ProgressBar.Increment(1)
                Next
                dstdata = Nothing
            End If

        Catch ex As Exception
            gf_ImportDisposalTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Clear trx acq import table
    Public Function gf_ClearDuplicateAssociateTB(ByVal cboEntity As FMerge_LookUp, ByVal dtDate As DateTimePicker) As Boolean

        ' Runs Finproc_Trx_OtherInvestment_TBImport_Delete for the company, entity, sub-group 0,
        ' "DispOth" and the given date. It returns True even when the period check below skips the
        ' delete. Errors are reported and give False.
        Dim sGroupParam As SqlParameter
        Dim sSubGroupParam As SqlParameter
        Dim sEntityParam As SqlParameter
        Dim sPeriodParam As SqlParameter
        Dim spTrxDate As SqlParameter
        Dim sImportType As SqlParameter
        Dim strPeriodCode As String
        Dim strProcName As String


        Try

            sGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
            sEntityParam = New SqlParameter("@EntityCode", SqlDbType.Int)
            sSubGroupParam = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            sPeriodParam = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            spTrxDate = New SqlParameter("@Trx_Date", SqlDbType.NVarChar)
            sImportType = New SqlParameter("@OthType", SqlDbType.NVarChar)

            strPeriodCode = gf_retrieveMaxPeriod(pf_getMinYear)

            ' gf_retrieveMaxPeriod only decides whether the delete runs. The period actually sent
            ' is the date's own period, assigned just before the call.
            If strPeriodCode <> "" Then
                Application.DoEvents()

                sGroupParam.Value = gCompanyCode
                sSubGroupParam.Value = 0

                sEntityParam.Value = cboEntity.Text("Fin_Entity_Main_Code")

                sPeriodParam.Value = strPeriodCode
                ' The date goes as text with month first, two-digit month and day and a four-digit
                ' year.
                spTrxDate.Value = dtDate.Value.ToString("MM/dd/yyyy")
                sImportType.Value = "DispOth"

                strProcName = "Finproc_Trx_OtherInvestment_TBImport_Delete"
                sPeriodParam.Value = gf_Period(dtDate.Value)

                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strProcName, _
                                                            sGroupParam, _
                                                            sSubGroupParam, _
                                                            sEntityParam, _
                                                            spTrxDate, _
                                                            sImportType, _
                                                            sPeriodParam)
            End If
            gf_ClearDuplicateAssociateTB = True
        Catch ex As Exception
            gf_ClearDuplicateAssociateTB = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    'Retrieve minimum year in master year
    Public Function pf_getMinYear() As String
        ' MIN always returns one row; when the company has no years its value is DBNull. Assigning
        ' DBNull to the String result throws, so the Catch reports it and returns "".
        Dim strQuery As String
        Dim dtsData As DataSet

        Try
            strQuery = "SELECT Min(FiscalYear)AS FiscalYear FROM M_Year WITH (NOLOCK) " & _
                       "WHERE GroupCode='" & gCompanyCode & "'"
            dtsData = gf_ExecuteDataset(strQuery)

            If dtsData.Tables(0).Rows.Count > 0 Then
                pf_getMinYear = dtsData.Tables(0).Rows(0).Item("FiscalYear")
            Else
                pf_getMinYear = ""
            End If
        Catch ex As Exception
            pf_getMinYear = ""
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Binds the grid to the distinct dates of this company's "DispOth" imports for the selected
    ''' entity with sub-group 0, then adds an editable "Select" checkbox column. Quotes in the
    ''' entity code are doubled before the code is placed inside the SQL literal.
    ''' </summary>
    Public Function gf_RetrieveAvailablePreAcq(ByRef dgvPreAcqList As FMerge_DataGridViewEntry, ByRef cboEntity As FMerge_LookUp) As Boolean
        Dim dtsData As DataSet
        Dim strQuery As String
        Dim cbDeleteCheckbox As DataGridViewCheckBoxColumn
        Try

            dtsData = New DataSet
            dgvPreAcqList.Columns.Clear()

            'Add delete checkbox to gridview
            cbDeleteCheckbox = New DataGridViewCheckBoxColumn
            cbDeleteCheckbox.HeaderText = "Select"
            cbDeleteCheckbox.Name = "Select"
            cbDeleteCheckbox.ThreeState = False
            cbDeleteCheckbox.ReadOnly = False

            ' The join to M_SystemParameter supplies the display Description for the OthType. An
            ' import whose OthType has no matching ParameterID is not listed.
            strQuery = "SELECT DISTINCT Trx_OtherInvestment_TBImport.Trx_Date,Trx_OtherInvestment_TBImport.OthType,M_SystemParameter.Description " & _
                        "FROM Trx_OtherInvestment_TBImport WITH (NOLOCK) " & _
                        "INNER JOIN M_SystemParameter WITH (NOLOCK) ON " & _
                        "     Trx_OtherInvestment_TBImport.OthType = M_SystemParameter.ParameterID " & _
                        "WHERE Trx_OtherInvestment_TBImport.GroupCode= '" & gCompanyCode & "' " & _
                        "AND ISNULL(Trx_OtherInvestment_TBImport.SubGroupCode, 0) = '0' AND  " & _
                         "Trx_OtherInvestment_TBImport.OthType='DispOth' AND (ISNULL(Trx_OtherInvestment_TBImport.EntityCode, 0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "', 0))  "

            dtsData = gf_ExecuteDataset(strQuery)


            With dgvPreAcqList
                .Columns.Clear()
                .DataSource = dtsData.Tables(0)
                .Refresh()
                ' The checkbox is added after binding, so it sits last. gf_DeleteSelectedPreAcq
                ' reads it by the name "Select", and the renames below rely on the query's column
                ' aliases.
                .Columns.Add(cbDeleteCheckbox)
                .ReadOnly = False
                .Columns("OthType").Visible = False
                .Columns("Trx_Date").HeaderText = "Date"

                .Columns("Trx_Date").ReadOnly = True
                .Columns("Description").ReadOnly = True
                .AllowUserToAddRows = False
            End With

            gf_RetrieveAvailablePreAcq = True

        Catch ex As Exception
            gf_RetrieveAvailablePreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Deletes every ticked batch within one transaction. A helper DateTimePicker carries each
    ''' row's Trx_Date into gf_ClearDuplicateAssociateTB, which takes a picker. The first False from
    ''' that call rolls everything back and returns False; only a full pass commits.
    ''' </summary>
    Public Function gf_DeleteSelectedPreAcq(ByRef dgvList As FMerge_DataGridViewEntry, ByVal cboEntity As FMerge_LookUp, ByRef ProgressBarCOA As ProgressBar) As Boolean
        Dim i As Integer
        Dim dtmDate As DateTimePicker
        Try
            dtmDate = New DateTimePicker
            gf_BeginTrans()

            For i = 0 To dgvList.Rows.Count - 1

                ProgressBarCOA.Maximum = dgvList.Rows.Count
                ' Only ticked rows are deleted; unticked rows still advance the progress bar.
                If dgvList.Rows(i).Cells("Select").Value = True Then

                    dtmDate.Value = CDate(dgvList.Rows(i).Cells("Trx_Date").Value)
                    'delete Acq Import data
                    If gf_ClearDuplicateAssociateTB(cboEntity, dtmDate) = False Then
                        gf_RollbackTrans()
                        gf_DeleteSelectedPreAcq = False
                        Exit Function
                    End If
                End If
                ProgressBarCOA.Increment(1)

            Next i
            gf_CommitTrans()
            gf_DeleteSelectedPreAcq = True

        Catch ex As Exception
            ' Catches failures from this method's own steps, such as a Trx_Date that cannot be
            ' read as a date, and undoes any deletes made so far.
            gf_RollbackTrans()
            gf_DeleteSelectedPreAcq = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

End Class
