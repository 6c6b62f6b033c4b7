''' <summary>
''' Loads and saves per-country debit and credit amounts stored for a discontinued segment's assets,
''' with every query filtered by the global gCompanyCode. The public gf_RetrieveRecord overload
''' branches on a type string: "Main" returns the chart-of-account codes mapped to the segment,
''' while "Country" builds the entry grid, fills each row with stored totals through a private
''' overload, and subtracts those totals from the two balance boxes. gf_SaveRecord opens a
''' transaction around SaveImportRecord, which replaces the segment's stored rows with one row per
''' grid line and derives the forex amounts from the import rate.
''' </summary>
Public Class clsTrxDisSegAssets
    Inherits clsData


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
    ''' Returns False when either the code or the description is empty; VB string equality treats
    ''' Nothing as "", so a Nothing argument also fails. Text made only of spaces passes.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef sCode As String, ByRef sDesc As String) As Boolean
        Try

            gf_Validate = True

            If sCode = "" Then
                gf_Validate = False
            ElseIf sDesc = "" Then
                gf_Validate = False
            End If

            Return gf_Validate
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try
    End Function

    ''' <summary>
    ''' Chooses the loader by sType; any value other than "Main" or "Country" matches no case, and
    ''' the DataSet result stays Nothing.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sImportCode As String, ByRef sType As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sDebit As String, ByRef sCredit As String, ByVal txtDbBalance As DrateTix.FMerge_NumberBox, ByVal txtCrBalance As DrateTix.FMerge_NumberBox, ByRef subEntityCode As String, ByRef sFinPeriodCode As String) As DataSet
        Try
            Select Case sType
                Case "Main"
                    gf_RetrieveRecord = RetrieveMain(sImportCode, subEntityCode)
                Case "Country"
                    gf_RetrieveRecord = RetrieveCountry(sImportCode, dgvDetails, subEntityCode, txtDbBalance, txtCrBalance, sFinPeriodCode)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function RetrieveMain(ByRef sImportCode As String, ByRef subEntityCode As String) As DataSet
        Try
            Dim sSQL As String
            ' Joins the segment's main row to Trx_COAMap on Accsource and then to M_COA_LevelFour
            ' on Fin_COA_Code, restricting each table to the current group and, where it applies,
            ' the entity. Single quotes are doubled so a value with an apostrophe stays inside its
            ' SQL literal.
            sSQL = "SELECT M_COA_LevelFour.COA_Code, M_COA_LevelFour.Description " _
                        & "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) INNER JOIN Trx_COAMap WITH (NOLOCK) ON " _
                        & "     Trx_COAMap.Accsource =Trx_COA_SegmentDiscontinue_Main.Accsource " _
                        & "     INNER JOIN M_COA_LevelFour on Trx_COAMap.Fin_COA_Code= M_COA_LevelFour.Fin_COA_Code" _
                        & " WHERE Trx_COA_SegmentDiscontinue_Main.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " _
                        & "      Trx_COA_SegmentDiscontinue_Main.EntityCode='" & Replace(subEntityCode, "'", "''") & "' AND " _
                        & "      Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode='" & Replace(sImportCode, "'", "''") & "' AND " _
                        & "      Trx_COAMap.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " _
                        & "Trx_COAMap.EntityCode='" & Replace(subEntityCode, "'", "''") & "' AND " _
                        & "      M_COA_LevelFour.GroupCode='" & Replace(gCompanyCode, "'", "''") & "' "
            RetrieveMain = clsConnection.gf_ExecuteDataset(sSQL)
        Catch ex As Exception
            ' On failure the error is reported and callers receive Nothing instead of a DataSet.
            RetrieveMain = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    Private Function RetrieveCountry(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sEntityCode As String, ByVal txtDbBalance As DrateTix.FMerge_NumberBox, ByVal txtCrBalance As DrateTix.FMerge_NumberBox, ByRef sFinPeriodCode As String) As DataSet
        Try
            Dim iRowIndex As Integer
            ' Clearing the columns first keeps a repeat call from leaving an earlier Debit and
            ' Credit pair next to the ones added below.
            dgvDetails.Columns.Clear()

            dim sSQL As string
            ' DISTINCT yields one row per country linked to the entity's asset details, and the
            ' entity must belong to the current group.
            sSQL = "SELECT DISTINCT M_Country.Fin_CountryCode, M_Country.Description " _
                        & "FROM M_Entity_Details_Country_Assets WITH (NOLOCK) INNER JOIN M_Entity_Main WITH (NOLOCK) ON " _
                        & "     M_Entity_Details_Country_Assets.Fin_Entity_Main_Code=M_Entity_Main.Fin_Entity_Main_Code " _
                        & "     INNER JOIN M_Country WITH (NOLOCK) ON M_Country.Fin_CountryCode=M_Entity_Details_Country_Assets.Fin_CountryCode" _
                        & " WHERE M_Entity_Main.Group_Code = '" & Replace(gCompanyCode, "'", "''") & "' AND " _
                        & "      M_Entity_Details_Country_Assets.Fin_Entity_Main_Code='" & Replace(sEntityCode, "'", "''") & "' AND " _
                        & "      M_Entity_Main.Fin_Entity_Main_Code='" & Replace(sEntityCode, "'", "''") & "'"

            Dim dSet As DataSet = clsConnection.gf_ExecuteDataset(sSQL)
            ' The Fin_CountryCode and Description columns that later lines look up by name come
            ' from the fields of this query.
            dgvDetails.DataSource = dSet.Tables(0)
            dgvDetails.Refresh()

            With dgvDetails
                Dim NumberBoxCr As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox
                Dim NumberBoxDb As New DrateTix.FMerge_DataGridViewEntry.FMerge_NumberBox

                NumberBoxCr.HeaderText = "Credit"
                NumberBoxCr.Name = "Credit"
                NumberBoxCr.ReadOnly = False

                NumberBoxDb.HeaderText = "Debit"
                NumberBoxDb.Name = "Debit"
                NumberBoxDb.ReadOnly = False

                ' Debit is added before Credit, so it shows to its left. Neither column is tied to
                ' a field of the bound table, so their values are set cell by cell below.
                .Columns.Add(NumberBoxDb)
                .Columns.Add(NumberBoxCr)
            End With

            dgvDetails.ReadOnly = False
            dgvDetails.Columns("Fin_CountryCode").Visible = False
            dgvDetails.Columns("Description").ReadOnly = True
            dgvDetails.Columns("Description").HeaderText = "Country"

            ' VB converts the box text to a number for this comparison, so "0" and "0.00" both
            ' lock the Debit column against entry.
            If txtDbBalance.Text = 0 Then
                dgvDetails.Columns("Debit").ReadOnly = True
            End If

            If txtCrBalance.Text = 0 Then
                dgvDetails.Columns("Credit").ReadOnly = True
            End If

            With dgvDetails
                If .Rows.Count > 0 Then
                    For iRowIndex = 0 To .Rows.Count - 1
                        ' Every row must hold its stored totals before the loop below subtracts
                        ' them from the balance boxes.
                        Call gf_RetrieveRecord(dgvDetails, iRowIndex, .Rows(iRowIndex).Cells("Fin_CountryCode").Value, sEntityCode, sFinPeriodCode, sImportCode)
                    Next

                    ' Leaves the unallocated remainder in each box. For example, a debit box of
                    ' 1000 with rows of 300 and 200 becomes 700 after the first row and 500 after
                    ' the second.
                    For iRowIndex = 0 To .Rows.Count - 1
                        With .Rows(iRowIndex)
                            txtDbBalance.Text = CDbl(txtDbBalance.Text) - IsDBNumberNull(.Cells("Debit").Value)
                            txtCrBalance.Text = CDbl(txtCrBalance.Text) - IsDBNumberNull(.Cells("Credit").Value)
                        End With
                    Next
                End If
            End With
            ' The subtraction writes plain number text, so both boxes are put back into
            ' FormatNumber display form.
            txtDbBalance.Text = FormatNumber(IsDBNumberNull(txtDbBalance.Text))
            txtCrBalance.Text = FormatNumber(IsDBNumberNull(txtCrBalance.Text))
            RetrieveCountry = dSet
        Catch ex As Exception
            RetrieveCountry = Nothing
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes the stored import totals for one country into row iRowIndex of the grid. A missing
    ''' table or an empty result sets both cells to 0.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef sFinCountryCode As String, ByRef sEntityCode As String, ByRef sFinPeriodCode As String, ByRef sImportCode As String) As Boolean
        Try
            Dim sSQL As String
            Dim dsInfo As DataSet

            ' Sums over every stored row that matches the group, entity, period, segment code,
            ' country and segment type 'AssetsLoc'. An aggregate without GROUP BY returns one row
            ' even when nothing matches, and its sums are then NULL, so the formatting lines below
            ' pass them through IsDBNumberNull.
            sSQL = "SELECT SUM(ISNULL(Trx_COA_SegmentDiscontinue_Assets.ImportDebit,0)) AS ImportDebit, " _
                & "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Assets.ImportCredit,0)) AS ImportCredit, " _
                & "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Assets.Forex_ImportDebit,0)) AS Forex_ImportDebit, " _
                & "       SUM(ISNULL(Trx_COA_SegmentDiscontinue_Assets.Forex_ImportCredit,0)) AS Forex_ImportCredit " _
                & "FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) INNER JOIN Trx_COA_SegmentDiscontinue_Assets WITH (NOLOCK) ON " _
                & "     Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode = Trx_COA_SegmentDiscontinue_Assets.Fin_SegmentCode" _
                & " WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND EntityCode = '" & Replace(sEntityCode, "'", "''") & "' AND " _
                & "      Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & "' AND SegmentType = 'AssetsLoc' AND " _
                & "      Trx_COA_SegmentDiscontinue_Main.Fin_SegmentCode = '" & Replace(sImportCode, "'", "''") & "' AND " _
                & "      Fin_CountryCode = '" & Replace(sFinCountryCode, "'", "''") & "'"

            dsInfo = clsConnection.gf_ExecuteDataset(sSQL)

            With dsInfo
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then

                            ' Only the local-currency sums are shown; the forex sums are
                            ' recomputed from the rate when the record is saved.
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
    ''' The transaction must begin before SaveImportRecord runs its delete. The method returns True
    ''' only after commit. On any error it rolls back, reports the error, and returns the Boolean
    ''' default of False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sImportRate As String) As Boolean
        Try
            clsConnection.gf_BeginTrans()
            Call SaveImportRecord(sImportCode, dgvDetails, sImportRate)
            clsConnection.gf_CommitTrans()
            gf_SaveRecord = True
        Catch ex As Exception
            clsConnection.gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

    Private Sub SaveImportRecord(ByRef sImportCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef sImportRate As String)
        ' Each parameter object is created once and reused for every row, with only its Value
        ' changed inside the loop.
        Dim prmSegmentCode As New SqlClient.SqlParameter("@Fin_SegmentCode", SqlDbType.Int)
        Dim prmCountryCode As New SqlClient.SqlParameter("@Fin_CountryCode", SqlDbType.Int)
        Dim prmImportDebit As New SqlClient.SqlParameter("@ImportDebit", SqlDbType.Decimal)
        Dim prmImportCredit As New SqlClient.SqlParameter("@ImportCredit", SqlDbType.Decimal)
        Dim prmForexImportRate As New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Decimal)
        Dim prmForexImportDebit As New SqlClient.SqlParameter("@Forex_ImportDebit", SqlDbType.Decimal)
        Dim prmForexImportCredit As New SqlClient.SqlParameter("@Forex_ImportCredit", SqlDbType.Decimal)
        Dim spType As String
        ' This removes every asset row stored under the segment code, whatever its country or
        ' period, so the loop below must re-insert the full set from the grid. The delete and the
        ' inserts share gf_SaveRecord's transaction, which it rolls back when any of them fails.
        Dim sSQL As String = "DELETE FROM Trx_COA_SegmentDiscontinue_Assets WHERE Fin_SegmentCode ='" & Replace(sImportCode, "'", "''") & "'"
        clsConnection.gf_ExecuteDataset(sSQL)
        spType = "Finproc_Trx_COA_SegmentDiscontinue_AssetsInsert"
        ' The segment code is the same for every inserted row, so it is set once outside the loop.
        prmSegmentCode.Value = sImportCode
        Dim iRowIndex As Integer
        For iRowIndex = 0 To dgvDetails.Rows.Count - 1
            prmCountryCode.Value = dgvDetails.Rows(iRowIndex).Cells("Fin_CountryCode").Value
            prmImportDebit.Value = IsDBNumberNull(dgvDetails.Rows(iRowIndex).Cells("Debit").Value)
            prmImportCredit.Value = IsDBNumberNull(dgvDetails.Rows(iRowIndex).Cells("Credit").Value)
            ' CDbl throws on rate text that is not numeric. gf_SaveRecord catches that and rolls
            ' back, which also undoes the delete above.
            prmForexImportRate.Value = CDbl(sImportRate)
            ' Forex amounts are the local amounts times the rate. For example, a rate of 1.5 and a
            ' debit of 200 give a forex debit of 300.
            prmForexImportDebit.Value = CDbl(sImportRate) * prmImportDebit.Value
            prmForexImportCredit.Value = CDbl(sImportRate) * prmImportCredit.Value
            ' Runs one insert procedure call per grid row, inside the caller's transaction.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, spType, _
                           prmSegmentCode, _
                           prmCountryCode, _
                           prmImportDebit, _
                           prmImportCredit, _
                           prmForexImportRate, _
                           prmForexImportDebit, _
                           prmForexImportCredit)
        Next

    End Sub


End Class
