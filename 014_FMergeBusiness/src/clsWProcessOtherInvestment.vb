' Sets up the lookups and entry grid for an other-investment screen, reads share and cost figures
' from Trx_Investing_Company, classifies entities, and posts an other-investment journal through
' the Movement_OtherInvestment_Journal stored procedure. gf_IntializeForm configures the group,
' entity and period lookups. gf_GenerateJournal later reads their hidden Fin_Entity_Main_Code and
' Imediate_Holding_Company_Code columns, so both lookup queries must keep returning those columns.
' The functions share globals such as gCompanyCode, gLoginId and strConnection rather than passing
' them between calls.
Imports System.Data
Imports DrateTix

Public Class clsWProcessOtherInvestment

    Inherits clsWProcessTB

    ''' <summary>
    ''' Used only by gf_ShareHolderPercentage, to turn a period number into that period's EndDate.
    ''' </summary>
    Private pclsPeriod As New clsPeriod

    Public Function gf_IntializeForm(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboPeriod As FMerge_LookUp, ByRef dgvTBForex As FMerge_DataGridViewEntry, ByRef lblPeriod As System.Windows.Forms.Label) As Boolean
        ' Copies the global year type into the inherited field, which is then shown on lblPeriod
        ' below.
        pgTransactionYearType = gTransactionYearType

        With cboGroup
            .ConnectionString = strConnection
            ' Lists only entities that appear as an investing company. The join to
            ' Trx_Entity_History can return several rows per entity, and DISTINCT collapses them.
            ' Imediate_Holding_Company_Code is selected so gf_GenerateJournal can compare holding
            ' companies.
            .SetQuerry = "Select DISTINCT Trx_Investing_Company.Investing_Company as Fin_Entity_Main_Code , M_Entity_Main.Description,Imediate_Holding_Company_Code FROM Trx_Investing_Company INNER JOIN M_Entity_Main ON Trx_Investing_Company.Investing_Company  = M_Entity_Main.Fin_Entity_Main_Code INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code  "
            .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        With cboEntity
            .ConnectionString = strConnection
            .SetQuerry = "SELECT DISTINCT M_Entity_Main.Fin_Entity_Main_Code, M_Entity_Main.Description,Imediate_Holding_Company_Code FROM M_Entity_Main WITH (NOLOCK) INNER JOIN Trx_Entity_History ON Trx_Entity_History.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code"
            ' Entities with EntityTypeCode '5' are left out of the investee list.
            .WhereClause = "WHERE Group_Code='" & gCompanyCode & "' AND EntityTypeCode <> '5'"
            .OrderBy = "ORDER BY M_Entity_Main.Description"
            .ReturnValue = "Description"
        End With

        gf_retrieveLookUpPeriod(cboPeriod, "")
        lblPeriod.Text = pgTransactionYearType

        ' The grid is optional, so passing Nothing sets up only the lookups.
        If Not dgvTBForex Is Nothing Then
            With dgvTBForex

                ' Columns are inserted at fixed positions 0 to 8, and the rest of the block
                ' addresses them by index, so the insert order must stay as it is. Each Tag holds
                ' the field name the column maps to.
                .Columns.Insert(0, New FMerge_DataGridViewEntry.CalendarColumn)
                .Columns(0).HeaderText = "Date"
                .Columns(0).Tag = "Trx_Date"

                ' Widths come from header text length: "Date" has 4 characters, so 4 * 60 = 240.
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 60

                .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "Account Code"
                .Columns(1).Tag = "Fin_COA_Code"
                ' This width is based on column 0's header, so it is also 4 * 60 = 240.
                .Columns(1).Width = Len(.Columns(0).HeaderText) * 60

                .Columns.Insert(2, New FMerge_DataGridViewEntry.LookupColumn)
                .Columns(2).HeaderText = "Description"
                .Columns(2).Tag = "Fin_COA_Code"
                ' This width uses column 1's header "Account Code": 12 * 25 = 300.
                .Columns(2).Width = Len(.Columns(1).HeaderText) * 25

                .Columns.Insert(3, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(3).HeaderText = "Debit"
                ' Columns 3 to 8 all take their width from column 2's header "Description" (11
                ' characters), so this one is 11 * 10 = 110, Forex Rate is 55 and the Forex
                ' columns are 88.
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
                ' The user cannot type into the two Forex amount columns.
                .Columns(6).ReadOnly = True

                .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_NumberBox)
                .Columns(7).HeaderText = "Forex Credit"
                .Columns(7).Width = Len(.Columns(2).HeaderText) * 8
                .Columns(7).ReadOnly = True

                .Columns.Insert(8, New FMerge_DataGridViewEntry.FMerge_TextBox)
                .Columns(8).HeaderText = "ImportType"
                .Columns(8).Width = Len(.Columns(2).HeaderText) * 8
                ' ImportType is kept in the grid as a hidden text value.
                .Columns(8).Visible = False
            End With
        End If
    End Function

    ''' <summary>
    ''' Returns the percentage of the entity's shares held by the investing company, counting
    ''' purchases dated on or before the period's end. For example, purchases of 300 and 200 against
    ''' TotalShareIssued 1000 give 500 / 1000 * 100 = 50. DISTINCT totals are summed, so rows
    ''' carrying 1000 and 1200 would divide by 2200.
    ''' </summary>
    Public Function gf_ShareHolderPercentage(ByRef cbInvesting As Integer, cboEntity As Integer, ByRef intPeriod As Integer) As Double

        Try
            Dim sSql As String
            Dim Ds As DataSet
            ' The time part is dropped so only the calendar end date is compared.
            Dim sDate As Date = CDate(pclsPeriod.gf_RetrieveRecord(intPeriod, "EndDate")).Date
            ' Both sides pass through char(10) style 101, which truncates times, so transactions
            ' at any hour on the end date are included.
            sSql = "SELECT ((SUM(NoOfSharePurchased)/SUM(DISTINCT TotalShareIssued)) * 100) AS Share FROM Trx_Investing_Company WITH (NOLOCK) WHERE Fin_Entity_Main_Code=" & cboEntity & " AND Investing_Company=" & cbInvesting & " AND       CONVERT(DATETIME, CONVERT(char(10), TrxDate, 101)) <=       CONVERT(DATETIME, CONVERT(char(10), '" & FormatDateStr(sDate) & "' , 101))"
            Ds = gf_ExecuteDataset(sSql)
            ' An aggregate without GROUP BY returns a row even when nothing matches. Its NULL
            ' value then fails CDbl and the Catch returns 0.
            If Ds.Tables(0).Rows.Count > 0 Then
                Return CDbl(Ds.Tables(0).Rows(0)(0).ToString)
            End If

        Catch ex As Exception
            ' Any failure, including the period lookup, yields 0 rather than an error.
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Sums EntityAssociateCost over every transaction between the pair, with no date limit. When
    ''' no rows match, the NULL sum is converted in the same way as above and gives 0.
    ''' </summary>
    Public Function gf_InvestmentCost(ByRef cbInvesting As Integer, cboEntity As Integer) As Double
        Try
            Dim sSql As String
            Dim Ds As DataSet
            sSql = "SELECT SUM(EntityAssociateCost) AS Cost  FROM Trx_Investing_Company WHERE Fin_entity_main_code=" & cboEntity & " AND Investing_Company=" & cbInvesting & ""
            Ds = gf_ExecuteDataset(sSql)
            If Ds.Tables(0).Rows.Count > 0 Then
                Return CDbl(Ds.Tables(0).Rows(0)(0).ToString)
            End If
        Catch ex As Exception
            Return 0.0
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the procedure hands back a non-empty journal number. sFinJournalCode
    ''' goes in as the journal to reverse and comes back holding the new journal number.
    ''' </summary>
    Public Function gf_GenerateJournal(cboEntity As FMerge_LookUp, cboGroup As FMerge_LookUp, dtDate As System.Windows.Forms.DateTimePicker, sPercentage As Integer, cboOtherInvestmentPL As FMerge_LookUp, cboOtherInvestmentBS As FMerge_LookUp, Optional ByRef sFinJournalCode As String = "") As Boolean
        Try
            Dim Ds As New DataSet
            Dim cmdFinEntity As SqlClient.SqlParameter
            Dim cmdFinGroup As SqlClient.SqlParameter
            Dim cmdFinSubGroup As SqlClient.SqlParameter
            Dim cmdFinFromPeriod As SqlClient.SqlParameter
            Dim cmdFinToPeriod As SqlClient.SqlParameter
            Dim cmdTrxDate As SqlClient.SqlParameter
            Dim cmdUserID As SqlClient.SqlParameter
            Dim cmdOtherInvestmentPL As SqlClient.SqlParameter
            Dim cmdOtherInvestmentBS As SqlClient.SqlParameter
            Dim cmdReverseJournal As SqlClient.SqlParameter
            Dim cmdJournalNo As SqlClient.SqlParameter
            Dim cmdFinJournalEntity As SqlClient.SqlParameter
            Dim cmdFinPreAcqEntity As SqlClient.SqlParameter
            Dim cmdPercentage As SqlClient.SqlParameter
            Dim sStoredProcedure As String

            ' Starts as True and is cleared on an empty result or an exception.
            gf_GenerateJournal = True


            sStoredProcedure = "Movement_OtherInvestment_Journal"

            cmdFinGroup = New SqlClient.SqlParameter("@FinGroup", SqlDbType.Int)
            cmdFinGroup.Value = gCompanyCode

            cmdFinSubGroup = New SqlClient.SqlParameter("@FinSubGroup", SqlDbType.Int)

            cmdFinEntity = New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int)
            cmdFinFromPeriod = New SqlClient.SqlParameter("@FinFromPeriod", SqlDbType.Int)
            cmdFinToPeriod = New SqlClient.SqlParameter("@FinToPeriod", SqlDbType.Int)
            cmdTrxDate = New SqlClient.SqlParameter("@Trx_Date", SqlDbType.DateTime)
            cmdUserID = New SqlClient.SqlParameter("@User_Id", SqlDbType.Int)
            cmdOtherInvestmentPL = New SqlClient.SqlParameter("@OtherInvestmentPL", SqlDbType.Int)
            cmdOtherInvestmentBS = New SqlClient.SqlParameter("@OtherInvestmentBS", SqlDbType.Int)
            cmdReverseJournal = New SqlClient.SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
            cmdPercentage = New SqlClient.SqlParameter("@Percentage", SqlDbType.Int)
            cmdJournalNo = New SqlClient.SqlParameter("@JournalNo", SqlDbType.VarChar, 50)
            cmdFinJournalEntity = New SqlClient.SqlParameter("@FinJournalEntity", SqlDbType.VarChar, 50)
            cmdFinPreAcqEntity = New SqlClient.SqlParameter("@FinPreAcqEntity", SqlDbType.VarChar, 50)


            ' When the entity's immediate holding company is the selected group entity itself, the
            ' journal is posted against that group entity with no subgroup. Otherwise the group's
            ' own holding company is sent as the subgroup and no journal entity is given.
            If cboEntity.Text("Imediate_Holding_Company_Code") = cboGroup.Text("Fin_Entity_Main_Code") Then
                ' Nothing here, rather than DBNull.Value, means ADO.NET supplies no value and the
                ' procedure's default for the parameter applies.
                cmdFinSubGroup.Value = Nothing
                cmdFinJournalEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                cmdFinSubGroup.Value = cboGroup.Text("Imediate_Holding_Company_Code")
                cmdFinJournalEntity.Value = Nothing
            End If

            cmdFinPreAcqEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
            cmdFinEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' From and To use the same period, so the procedure works on the single period
            ' containing the chosen date.
            cmdFinFromPeriod.Value = gf_Period(dtDate.Value)
            cmdFinToPeriod.Value = gf_Period(dtDate.Value)
            cmdTrxDate.Value = dtDate.Value
            cmdUserID.Value = gLoginId
            cmdOtherInvestmentPL.Value = cboOtherInvestmentPL.Text("Fin_COA_Code")
            cmdOtherInvestmentBS.Value = cboOtherInvestmentBS.Text("Fin_COA_Code")
            cmdPercentage.Value = sPercentage
            ' Without a journal code, 0 is sent in the varchar @ReverseJournal parameter.
            If Not sFinJournalCode = "" Then
                cmdReverseJournal.Value = sFinJournalCode
            Else
                cmdReverseJournal.Value = 0
            End If

            ' @JournalNo is the only parameter read back after execution.
            cmdJournalNo.Direction = ParameterDirection.Output
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, cmdFinGroup, cmdFinSubGroup, cmdFinEntity, cmdFinFromPeriod, cmdFinToPeriod, cmdTrxDate, cmdUserID, cmdOtherInvestmentPL, cmdOtherInvestmentBS, cmdReverseJournal, cmdPercentage, cmdJournalNo, cmdFinJournalEntity, cmdFinPreAcqEntity)

            ' Because this is ByRef, a caller reusing the same variable on a later call passes
            ' this journal as @ReverseJournal.
            sFinJournalCode = cmdJournalNo.Value

            If sFinJournalCode = "" Then
                gf_GenerateJournal = False
            End If

        Catch ex As Exception
            gf_GenerateJournal = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the entity's current history row (the one with EndDate NULL) has
    ''' EntityTypeCode 4. If no such row exists, the initial True is kept, and errors return False
    ''' after being reported.
    ''' </summary>
    Public Function gf_IsOtherInvestment(ByVal cboEntity As Integer) As Boolean
        Try
            Dim sSql As String
            Dim Ds As DataSet
            gf_IsOtherInvestment = True
            sSql = "SELECT EntityTypeCode FROM M_Entity_Main Inner Join Trx_Entity_History ON M_Entity_Main.Fin_Entity_Main_Code= Trx_Entity_History.Fin_Entity_Main_Code Where M_Entity_Main.Fin_Entity_main_Code=" & cboEntity & " AND Trx_Entity_History.Fin_Entity_main_Code=" & cboEntity & " AND M_Entity_Main.Group_Code=" & gCompanyCode & " AND Trx_Entity_History.EndDate IS NULL"
            Ds = gf_ExecuteDataset(sSql)

            With Ds.Tables(0)
                If .Rows.Count > 0 Then
                    ' Only the first row is checked if several current history rows match.
                    If CInt(.Rows(0)("EntityTypeCode")) = 4 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End With
        Catch ex As Exception
            gf_IsOtherInvestment = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
End Class
