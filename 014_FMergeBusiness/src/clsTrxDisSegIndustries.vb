' Loads and saves per-industry debit and credit amounts for a discontinued segment, using the
' database and transaction helpers of the clsData base class. A caller picks a path through
' gf_RetrieveRecord's type argument. "Main" returns the chart-of-accounts codes mapped to the
' segment. "Country" fills a grid with the entity's industries, adds Debit and Credit columns,
' loads each row's stored totals and subtracts them from two balance boxes. gf_SaveRecord wraps
' SaveImportRecord in a transaction so that a partial save is rolled back. Every value placed in
' SQL text passes through SqlQuote.
Imports System.Data.SqlClient
Imports DrateTix
Public Class clsTrxDisSegIndustries
    Inherits clsData
#Region "Private Method"

    ''' <summary>
    ''' The base-class overrides below have empty bodies, so each returns its type's default, False
    ''' or Nothing; the overloads further down carry the work.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean
        'Nothing
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean
        'Nothing
    End Function

    Public Overrides Function gf_Validate() As Boolean
        'Nothing
    End Function

    ''' <summary>
    ''' True only when both strings are non-empty; a Nothing string compares equal to "" in Visual
    ''' Basic, so it fails too. For example, ("A", "") returns False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            gf_Validate = True
            If sCode = "" Then gf_Validate = False
            If sDesc = "" Then gf_Validate = False
            Return gf_Validate
        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on sType. Any value other than "Main" or "Country" matches no case and leaves the
    ''' result as Nothing, as does an exception caught here.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByVal txtDbBalance As FMerge_NumberBox, ByVal txtCrBalance As FMerge_NumberBox, ByRef subEntityCode As String, ByRef sFinPeriodCode As String) As DataSet
        Try
            Select Case sType
                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode, subEntityCode)
                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, subEntityCode, dgvDetails, txtDbBalance, txtCrBalance, sFinPeriodCode)
            End Select
        Catch Ex As Exception
            gclsError.gf_ErrorHandler(Ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Returns code and description pairs for level-four accounts reached from the segment's
    ''' Accsource through Trx_COAMap. The company filter is repeated on each joined table, and the
    ''' entity filter on the two tables that carry it, so rows from other groups cannot join in.
    ''' Returns Nothing on error.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String, ByRef subEntityCode As String) As DataSet
        Try
            Dim sSQLCmd As String
            sSQLCmd = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " & _
                      "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) " & _
                      "INNER JOIN Trx_COAMap WITH (NOLOCK) " & _
                      "ON      Trx_COAMap.Accsource =Trx_COA_SegmentDiscontinue_Main.Accsource " & _
                      "     INNER JOIN M_COA_LevelFour WITH (NOLOCK) " & _
                      "ON      Trx_COAMap.Fin_COA_Code= M_COA_LevelFour.Fin_COA_Code " & _
                      "WHERE Trx_COA_SegmentDiscontinue_Main.GroupCode = '" & SqlQuote(gCompanyCode) & _
                      "' AND       Trx_COA_SegmentDiscontinue_Main.EntityCode='" & SqlQuote(subEntityCode) & _
                      "' AND       Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode='" & SqlQuote(sImportCode) & _
                      "' AND       Trx_COAMap.GroupCode='" & SqlQuote(gCompanyCode) & "' AND Trx_COAMap.EntityCode='" & SqlQuote(subEntityCode) & _
                      "' AND       M_COA_LevelFour.GroupCode='" & SqlQuote(gCompanyCode) & "' "
            Return gf_ExecuteDataset(sSQLCmd)
        Catch Ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(Ex, True)
        End Try
    End Function

    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef sEntityCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByVal txtDbBalance As FMerge_NumberBox, ByVal txtCrBalance As FMerge_NumberBox, ByRef sFinPeriodCode As String) As DataSet
        Try
            Dim sSQLCmd As String
            Dim dSource As DataSet
            ' Clearing first stops repeated calls from stacking a second Debit and Credit pair
            ' onto the columns of an earlier load.
            dgvDetails.Columns.Clear()
            sSQLCmd = "SELECT DISTINCT M_Industries.Fin_IndustriesCode, M_Industries.Description " & _
                      "FROM M_Entity_Details_Industries WITH (NOLOCK) " & _
                      "INNER JOIN M_Entity_Main WITH (NOLOCK) " & _
                      "ON      M_Entity_Details_Industries.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code " & _
                      "     INNER JOIN M_Industries WITH (NOLOCK) " & _
                      "ON      M_Industries.Fin_IndustriesCode=M_Entity_Details_Industries.Fin_IndustriesCode " & _
                      "WHERE M_Entity_Main.Group_Code = '" & SqlQuote(gCompanyCode) & "' AND       " & _
                      "M_Entity_Details_Industries.Fin_Entity_Main_Code='" & SqlQuote(sEntityCode) & _
                      "' AND       M_Entity_Main.Fin_Entity_Main_Code='" & SqlQuote(sEntityCode) & "'"

            dSource = gf_ExecuteDataset(sSQLCmd)
            ' Binding the table creates the Fin_IndustriesCode and Description columns that later
            ' lines look up by name. The two unbound amount columns are then appended after them.
            dgvDetails.DataSource = dSource.Tables(0)
            dgvDetails.Refresh()
            With dgvDetails
                Dim dgvDecimal As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim Decimal1 As New FMerge_DataGridViewEntry.FMerge_NumberBox
                dgvDecimal.HeaderText = "Credit"
                dgvDecimal.Name = "Credit"
                dgvDecimal.ReadOnly = False
                Decimal1.HeaderText = "Debit"
                Decimal1.Name = "Debit"
                Decimal1.ReadOnly = False
                .Columns.Add(Decimal1)
                .Columns.Add(dgvDecimal)
            End With
            dgvDetails.ReadOnly = False
            dgvDetails.Columns("Fin_IndustriesCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Industry"
            ' The zero check uses the balance passed in, before any row amount is subtracted.
            ' Non-numeric text makes CDbl throw, which the Catch turns into a Nothing result.
            If CDbl(txtDbBalance.Text) = 0 Then
                dgvDetails.Columns("Debit").ReadOnly = True
            End If
            If CDbl(txtCrBalance.Text) = 0 Then
                dgvDetails.Columns("Credit").ReadOnly = True
            End If
            With dgvDetails
                If .Rows.Count > 0 Then
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        ' First pass: runs the per-row query, which writes that industry's stored
                        ' Debit and Credit totals into the row's cells.
                        gf_RetrieveRecord(dgvDetails, i, .Rows(i).Cells("Fin_IndustriesCode").Value, sEntityCode, sFinPeriodCode, sImportCode)
                    Next
                    ' Second pass: subtracts each row's loaded amounts from the boxes, leaving
                    ' what is still unallocated. A debit balance of 1000 with rows of 300 and 200
                    ' leaves 500.
                    For i = 0 To .Rows.Count - 1
                        With .Rows(i)
                            txtDbBalance.Text = CDbl(txtDbBalance.Text) - (IsDBNumberNull(.Cells("Debit").Value))
                            txtCrBalance.Text = CDbl(txtCrBalance.Text) - (IsDBNumberNull(.Cells("Credit").Value))
                        End With
                    Next
                End If
            End With
            ' Reformats the final remainders with FormatNumber once both passes have changed the
            ' text.
            txtDbBalance.Text = FormatNumber(IsDBNumberNull(txtDbBalance.Text))
            txtCrBalance.Text = FormatNumber(IsDBNumberNull(txtCrBalance.Text))
            RetrieveCountry = dSource
        Catch Ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(Ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes one grid row's Debit and Credit cells from the summed stored amounts for one
    ''' industry. The filter is company, entity, period, segment code and SegmentType 'BizSeg'.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sFinIndustriesCode As String, ByRef sEntityCode As String, ByRef sFinPeriodCode As String, ByRef sImportCode As String) As Boolean
        Try
            Dim dSource As DataSet
            Dim sSQLCmd As String
            sSQLCmd = "SELECT SUM(ISNULL(Trx_COA_SegmentDiscontinue_Industries.ImportDebit,0)) AS ImportDebit, " & _
                      "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Industries.ImportCredit,0)) AS ImportCredit, " & _
                      "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Industries.Forex_ImportDebit,0)) AS Forex_ImportDebit, " & _
                      "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Industries.Forex_ImportCredit, 0)) AS Forex_ImportCredit " & _
                      "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) " & _
                      "INNER JOIN Trx_COA_SegmentDiscontinue_Industries WITH (NOLOCK) " & _
                      "ON      Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode = Trx_COA_SegmentDiscontinue_Industries.Fin_SegmentCode " & _
                      "WHERE GroupCode = '" & SqlQuote(gCompanyCode) & _
                      "' AND EntityCode = '" & SqlQuote(sEntityCode) & _
                      "' AND       Fin_Period_Code = '" & SqlQuote(sFinPeriodCode) & _
                      "' AND SegmentType = 'BizSeg' AND       " & _
                      "Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode = '" & SqlQuote(sImportCode) & _
                      "' AND       Fin_IndustriesCode = '" & SqlQuote(sFinIndustriesCode) & "'"
            ' SUM without GROUP BY returns a single row even when nothing matches, with ISNULL
            ' turning each missing amount into 0. The zero branches below cover a result with no
            ' table or no row.
            dSource = gf_ExecuteDataset(sSQLCmd)
            With dSource
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvDetails.Rows(iRowIndex).Cells("Debit").Value = FormatNumber(IsDBNumberNull(.Rows(0)("ImportDebit")))
                            dgvDetails.Rows(iRowIndex).Cells("Credit").Value = FormatNumber(IsDBNumberNull(.Rows(0)("ImportCredit")))
                        Else
                            dgvDetails.Rows(iRowIndex).Cells("Debit").Value = 0
                            dgvDetails.Rows(iRowIndex).Cells("Credit").Value = 0
                        End If
                    End With
                Else
                    dgvDetails.Rows(iRowIndex).Cells("Debit").Value = 0
                    dgvDetails.Rows(iRowIndex).Cells("Credit").Value = 0
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets True only after the commit. An exception from the delete or any insert rolls back the
    ''' whole save, and the function then returns False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sImportRate As String) As Boolean
        Try
            gf_BeginTrans()
            SaveImportRecord(sImportCode, dgvDetails, sImportRate)
            gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Needs an open transaction from gf_SaveRecord and has no handler of its own, so any failure
    ''' propagates there to trigger the rollback.
    ''' </summary>
    Private Sub SaveImportRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sImportRate As String)
        Dim sStoredProcedureName As String
        ' The parameter objects are created once and reused for every row; only their values
        ' change in the loop below.
        Dim sFin_SegmentCode As New SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
        Dim sFin_IndustriesCode As New SqlParameter("@Fin_IndustriesCode", SqlDbType.Int)
        Dim sImportDebit As New SqlParameter("@ImportDebit", SqlDbType.Decimal)
        Dim sImportCredit As New SqlParameter("@ImportCredit", SqlDbType.Decimal)
        Dim sForex_ImportRate As New SqlParameter("@Forex_ImportRate", SqlDbType.Decimal)
        Dim sForex_ImportDebit As New SqlParameter("@Forex_ImportDebit", SqlDbType.Decimal)
        Dim sForex_ImportCredit As New SqlParameter("@Forex_ImportCredit", SqlDbType.Decimal)
        ' Every industry row for this segment is removed before the grid rows are inserted. Saving
        ' therefore replaces the whole set, and a row left out of the grid is dropped. The delete and
        ' the inserts share gf_SaveRecord's transaction, which it rolls back when any of them fails.
        Dim sSQLCmd = "DELETE FROM Trx_COA_SegmentDiscontinue_Industries WHERE Fin_SegmentCode ='" & SqlQuote(sImportCode) & "'"

        gf_ExecuteDataset(sSQLCmd)
        sStoredProcedureName = "Finproc_Trx_COA_SegmentDiscontinue_IndustriesInsert"
        ' The segment code arrives as a string but the parameter is typed Int, so the conversion
        ' happens when the command is sent.
        sFin_SegmentCode.Value = sImportCode
        With dgvDetails
            If .Rows.Count > 0 Then
                For i As Integer = 0 To .Rows.Count - 1
                    sFin_IndustriesCode.Value = dgvDetails.Rows(i).Cells("Fin_IndustriesCode").Value
                    sImportDebit.Value = IsDBNumberNull(dgvDetails.Rows(i).Cells("Debit").Value)
                    sImportCredit.Value = IsDBNumberNull(dgvDetails.Rows(i).Cells("Credit").Value)
                    ' Forex amounts are the local amounts scaled by the rate: a rate of 1.5 and a
                    ' debit of 200 give a forex debit of 300. A non-numeric rate makes CDbl throw,
                    ' which rolls back the delete as well.
                    sForex_ImportRate.Value = CDbl(sImportRate)
                    sForex_ImportDebit.Value = CDbl(sImportRate) * CDbl(sImportDebit.Value)
                    sForex_ImportCredit.Value = CDbl(sImportRate) * CDbl(sImportCredit.Value)

                    Call gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                  sStoredProcedureName, _
                                                  sFin_SegmentCode, _
                                                  sFin_IndustriesCode, _
                                                  sImportDebit, _
                                                  sImportCredit, _
                                                  sForex_ImportRate, _
                                                  sForex_ImportDebit, _
                                                  sForex_ImportCredit)
                Next
            End If
        End With
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value stays inside its SQL string literal, for example it's
    ''' becomes it''s. Nothing is returned unchanged, and the &amp; operator treats it as an empty
    ''' string when building the query.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal sValue As String) As String
        If sValue Is Nothing Then Return sValue
        Return sValue.Replace("'", "''")
    End Function
End Class
