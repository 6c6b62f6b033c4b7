' Loads and saves how a discontinued segment's customer-location amounts are split across the
' countries of an entity, using a grid and two balance boxes. The public gf_RetrieveRecord
' overload dispatches on sType: "Main" returns chart-of-account codes for the segment, while
' "Country" builds the grid. In the grid each country row gets Debit and Credit columns, which the
' private overload fills one row at a time from stored totals. Those totals are then subtracted
' from the balance boxes. gf_SaveRecord later reads the same grid columns and replaces the stored
' rows inside one transaction, so the grid must have been built by a "Country" retrieval first.
' Every query embeds values through SqlText and the shared gCompanyCode.
Imports System.Data.SqlClient
Imports DrateTix

Public Class clsTrxDisSegCustomer
    Inherits clsData


#Region "Inherits"

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so each returns its type's default: False for
    ''' the Boolean ones and Nothing for gf_RetrieveRecord.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Returns True only when both code and description are non-empty. In Visual Basic, a Nothing
    ''' string compares equal to "", so Nothing also fails.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try
            gf_Validate = True
            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

#End Region

#Region "User Define"

    ''' <summary>
    ''' Any sType other than "Main" or "Country" falls through the Select and returns Nothing, as
    ''' does an exception after the handler reports it.
    ''' </summary>
    Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByVal txtDbBalance As FMerge_NumberBox, ByVal txtCrBalance As FMerge_NumberBox, ByRef subEntityCode As String, ByRef sFinPeriodCode As String) As System.Data.DataSet
        Try
            Select Case sType
                Case "Main"
                    Return RetrieveMain(sImportCode, subEntityCode)
                Case "Country"
                    Return RetrieveCountry(sImportCode, subEntityCode, dgvDetails, txtDbBalance, txtCrBalance, sFinPeriodCode)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    ''' <summary>
    ''' Finds segment-main rows by group, entity and segment code, maps their Accsource through
    ''' Trx_COAMap to Fin_COA_Code, and returns the level-four COA_Code and Description. The group
    ''' filter applies to all three tables; the entity filter applies only to the first two.
    ''' </summary>
    Private Function RetrieveMain(ByRef sImportCode As String, ByRef subEntityCode As String) As System.Data.DataSet
        Try
            Dim sSQL As String

            sSQL = "SELECT M_COA_LevelFour.COA_Code, " & _
                     "M_COA_LevelFour.Description " & _
                "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) " & _
                     "INNER JOIN Trx_COAMap WITH (NOLOCK) ON " & _
                     "     Trx_COAMap.Accsource =Trx_COA_SegmentDiscontinue_Main.Accsource " & _
                     "     INNER JOIN M_COA_LevelFour WITH (NOLOCK) ON Trx_COAMap.Fin_COA_Code= M_COA_LevelFour.Fin_COA_Code " & _
                "WHERE Trx_COA_SegmentDiscontinue_Main.GroupCode = '" & SqlText(gCompanyCode) & "' AND " & _
                      "      Trx_COA_SegmentDiscontinue_Main.EntityCode='" & SqlText(subEntityCode) & "' AND " & _
                      "      Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode='" & SqlText(sImportCode) & "' AND " & _
                      "      Trx_COAMap.GroupCode='" & SqlText(gCompanyCode) & "' AND Trx_COAMap.EntityCode='" & SqlText(subEntityCode) & "' AND " & _
                      "      M_COA_LevelFour.GroupCode='" & SqlText(gCompanyCode) & "' "

            RetrieveMain = gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Clearing the columns first means a repeat call starts from only the bound columns, rather
    ''' than keeping the previous Debit and Credit pair alongside the new one.
    ''' </summary>
    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef sEntityCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByVal txtDbBalance As FMerge_NumberBox, ByVal txtCrBalance As FMerge_NumberBox, ByRef sFinPeriodCode As String) As System.Data.DataSet
        Try
            Dim d As Integer
            Dim sSQL As String
            Dim dsData As DataSet

            dgvDetails.Columns.Clear()
            sSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " & _
                    "FROM M_Entity_Details_Country_Location WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Main WITH (NOLOCK) ON " & _
                        "     M_Entity_Details_Country_Location.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code " & _
                        "     INNER JOIN M_Country WITH (NOLOCK) ON M_Country.Fin_CountryCode=M_Entity_Details_Country_Location.Fin_CountryCode " & _
                    "WHERE M_Entity_Main.Group_Code = '" & SqlText(gCompanyCode) & "' AND " & _
                            "      M_Entity_Details_Country_Location.Fin_Entity_Main_Code='" & SqlText(sEntityCode) & "' AND " & _
                            "      M_Entity_Main.Fin_Entity_Main_Code='" & SqlText(sEntityCode) & "'"

            dsData = gf_ExecuteDataset(sSQL)

            ' Binding creates the Fin_CountryCode and Description columns, which the lines below,
            ' the private overload and SaveImportRecord all look up by name.
            dgvDetails.DataSource = dsData.Tables(0)
            dgvDetails.Refresh()

            With dgvDetails
                Dim Credit As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim Debit As New FMerge_DataGridViewEntry.FMerge_NumberBox
                Credit.HeaderText = "Credit"
                Credit.Name = "Credit"
                Credit.ReadOnly = False
                Debit.HeaderText = "Debit"
                Debit.Name = "Debit"
                Debit.ReadOnly = False
                .Columns.Add(Debit)
                .Columns.Add(Credit)
            End With

            dgvDetails.ReadOnly = False
            dgvDetails.Columns("Fin_CountryCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Country"

            ' The box text is converted to a number for this comparison. A zero balance locks that
            ' side's column, so nothing can be allocated against it.
            If txtDbBalance.Text = 0 Then
                dgvDetails.Columns("Debit").ReadOnly = True
            End If
            If txtCrBalance.Text = 0 Then
                dgvDetails.Columns("Credit").ReadOnly = True
            End If

            With dgvDetails
                If .Rows.Count > 0 Then
                    ' The first loop must finish filling every row before the second loop
                    ' subtracts. For example, a debit balance of 1,000 and rows holding 300 and
                    ' 200 leave the box showing 500, the amount still unallocated.
                    For d = 0 To .Rows.Count - 1
                        gf_RetrieveRecord(dgvDetails, d, .Rows(d).Cells("Fin_CountryCode").Value, sEntityCode, sFinPeriodCode, sImportCode)
                    Next

                    For d = 0 To .Rows.Count - 1
                        With .Rows(d)
                            txtDbBalance.Text = txtDbBalance.Text - IsDBNumberNull(.Cells("Debit").Value)
                            txtCrBalance.Text = txtCrBalance.Text - IsDBNumberNull(.Cells("Credit").Value)
                        End With
                    Next

                End If
            End With
            ' The remaining balances are rewritten in FormatNumber's display form. This happens
            ' even when the grid has no rows.
            txtDbBalance.Text = FormatNumber(IsDBNumberNull(txtDbBalance.Text))
            txtCrBalance.Text = FormatNumber(IsDBNumberNull(txtCrBalance.Text))
            RetrieveCountry = dsData
        Catch ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>
    ''' Sums the stored amounts for one segment, entity, period, country and the 'CustLoc' segment
    ''' type, and writes the debit and credit sums into row iRowIndex of the grid. The forex sums
    ''' are selected but not placed in the grid.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sFinCountryCode As String, ByRef sEntityCode As String, ByRef sFinPeriodCode As String, ByRef sImportCode As String) As Boolean
        Dim dsData As DataSet
        Dim sSql As String
        Try
            sSql = "SELECT SUM(ISNULL(Trx_COA_SegmentDiscontinue_Customer.ImportDebit,0)) AS ImportDebit, " & _
                    "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Customer.ImportCredit,0)) AS ImportCredit, " & _
                    "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Customer.Forex_ImportDebit,0)) AS Forex_ImportDebit, " & _
                    "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Customer.Forex_ImportCredit,0)) AS Forex_ImportCredit " & _
                    "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) " & _
                    "INNER JOIN Trx_COA_SegmentDiscontinue_Customer WITH (NOLOCK) ON " & _
                    "     Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode = Trx_COA_SegmentDiscontinue_Customer.Fin_SegmentCode " & _
                    "WHERE GroupCode = '" & SqlText(gCompanyCode) & "' AND EntityCode = '" & SqlText(sEntityCode) & "' AND " & _
                    "       Fin_Period_Code = '" & SqlText(sFinPeriodCode) & "' AND SegmentType = 'CustLoc' AND " & _
                    "       Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode = '" & SqlText(sImportCode) & "' AND " & _
                    "       Fin_CountryCode = '" & SqlText(sFinCountryCode) & "'"

            dsData = gf_ExecuteDataset(sSql)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An aggregate with no GROUP BY returns one row even when nothing matches,
                        ' so this branch is the usual one. The sums are then NULL and pass through
                        ' IsDBNumberNull; the zero branches only cover a missing table or row.
                        If .Rows.Count > 0 Then
                            dgvDetails.Rows(iRowIndex).Cells("Debit").Value = FormatNumber(IsDBNumberNull(.Rows(0).Item("ImportDebit")))
                            dgvDetails.Rows(iRowIndex).Cells("Credit").Value = FormatNumber(IsDBNumberNull(.Rows(0).Item("ImportCredit")))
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
    ''' Returns True only after the commit. On any exception the transaction is rolled back, the
    ''' error is reported, and the function returns its default of False.
    ''' </summary>
    Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sImportRate As String) As Boolean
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
    Private Sub SaveImportRecord(ByRef sImportCode As String, ByRef dgvDetails As FMerge_DataGridViewEntry, ByRef sImportRate As String)
        Dim d As Integer
        Dim sSQL, sSP As String
        ' The parameter objects are created once and reused for every row, so only their values
        ' change between procedure calls. The segment code is the same for every row and is set
        ' once.
        Dim Param1 As New SqlClient.SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
        Dim Param2 As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim Param3 As New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Decimal)
        Dim Param4 As New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Decimal)
        Dim Param5 As New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Decimal)
        Dim Param6 As New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Decimal)
        Dim Param7 As New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Decimal)

        ' Saving replaces the segment's whole customer set. Every country row is then reinserted,
        ' including rows with zero amounts, in gf_SaveRecord's transaction with the delete, which
        ' it rolls back when any statement fails.
        sSQL = "DELETE FROM Trx_COA_SegmentDiscontinue_Customer WHERE Fin_SegmentCode ='" & SqlText(sImportCode) & "'"
        gf_ExecuteDataset(sSQL)
        sSP = "Finproc_Trx_COA_SegmentDiscontinue_CustomerInsert"
        Param1.Value = sImportCode
        With dgvDetails
            For d = 0 To .Rows.Count - 1
                ' The country code comes from the hidden bound column set up by RetrieveCountry,
                ' and the amounts come from the editable Debit and Credit cells.
                Param2.Value = .Rows(d).Cells("Fin_CountryCode").Value
                Param3.Value = IsDBNumberNull(.Rows(d).Cells("Debit").Value)
                Param4.Value = IsDBNumberNull(.Rows(d).Cells("Credit").Value)

                ' The rate applies to every row. A rate of 1.25 on a debit of 200 stores a foreign
                ' debit of 250. If the rate is not numeric, CDbl throws, and gf_SaveRecord's
                ' handler catches it and rolls back.
                Param5.Value = CDbl(sImportRate)
                Param6.Value = CDbl(sImportRate) * Param3.Value
                Param7.Value = CDbl(sImportRate) * Param4.Value


                ' One stored-procedure call per grid row, with the seven parameters passed in
                ' order. All calls run inside gf_SaveRecord's transaction, after the delete above.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, Param1, Param2, Param3, Param4, Param5, Param6, Param7)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value stays inside its quoted SQL literal; for example,
    ''' O'Neil becomes O''Neil. Nothing is returned as Nothing, and Visual Basic concatenates that
    ''' as empty text, leaving the literal as ''.
    ''' </summary>
    Private Function SqlText(ByVal sValue As String) As String
        If sValue Is Nothing Then Return Nothing
        Return sValue.Replace("'", "''")
    End Function

#End Region
End Class
