' Supports a trial balance import screen. One routine sends group, entity and period to a stored
' procedure when dtTBSegment holds rows. Another checks that a Fingroup.bz file unpacks to XML
' with a TBSegmentYTD table. A third loads the chart-of-accounts summary for one period into the
' import grid, and the last totals that grid's debit and credit columns into three number boxes.
' The Boolean functions start at True and turn False on a failed check or a caught exception, so
' callers read the result instead of catching errors.
Imports System.IO

Partial Public Class clsWProcessOBTB

   ''' <summary>
   ''' Returns True both when there are no segment rows and when the procedure call completes; only
   ''' an exception turns it False, after the error handler has been called.
   ''' </summary>
   Public Function gf_UpdateSegment(ByRef sEntityCode As String, ByRef Fin_PeriodCode As String) As Boolean
      Try

         Dim sQuery As String
         Dim p_GroupCode As SqlClient.SqlParameter
         Dim p_SubGroupCode As SqlClient.SqlParameter
         Dim p_EntityCode As SqlClient.SqlParameter
         Dim p_Fin_Period_Code As SqlClient.SqlParameter
         Dim ds As DataSet

         gf_UpdateSegment = True

         ' A missing table is not treated as an error: the function ends here and still returns
         ' True.
         If dtTBSegment Is Nothing Then Exit Function

         If dtTBSegment.Rows.Count > 0 Then
            sQuery = "Movement_TBImport_GroupSegment"

            p_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            p_SubGroupCode = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            p_EntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            p_Fin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)

            p_GroupCode.Value = gCompanyCode
            ' SubGroupCode is fixed at 0, the same group-level filter the trial balance query
            ' applies.
            p_SubGroupCode.Value = 0
            ' The parameters are typed Int while entity and period arrive as strings, so
            ' non-numeric text fails when the command runs and ends in the Catch.
            p_EntityCode.Value = sEntityCode
            p_Fin_Period_Code.Value = Fin_PeriodCode
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.StoredProcedure, sQuery, p_GroupCode, p_SubGroupCode, p_EntityCode, p_Fin_Period_Code)
         End If
      Catch ex As Exception
         gf_UpdateSegment = False
         gclsError.gf_ErrorHandler(ex, True)
      End Try
   End Function

   Public Function gf_ValidatedSegmentYTD(ByRef txtLocation As DrateTix.FMerge_TextBox) As Boolean
      Try
         Dim sDBName As String
         Dim ds As DataSet
         Dim sXMLLocation As String
         Dim fstXML As FileStream

         gf_ValidatedSegmentYTD = True

         ds = New DataSet
         ' Only a path whose last eleven characters are exactly Fingroup.bz is unpacked and
         ' checked; any other path skips the check and returns True.
         sDBName = Microsoft.VisualBasic.Right(txtLocation.Text, 11)

         With txtLocation
            If sDBName = "Fingroup.bz" Then
               clsExtended.DecompressFile(.Text)

               ' Dropping the last three characters turns, for example, C:\Data\Fingroup.bz into
               ' C:\Data\Fingroup, the file the decompressed XML is expected in.
               sXMLLocation = txtLocation.Text.Remove(txtLocation.Text.Length - 3)
               fstXML = New FileStream(sXMLLocation, FileMode.Open)
               Try
                  ds.ReadXml(fstXML)
               Finally
                  fstXML.Close()
                  File.Delete(sXMLLocation)
               End Try

               With ds
                  ' The file passes only if the XML yielded at least one table and one of them is
                  ' named TBSegmentYTD.
                  If .Tables.Count > 0 Then
                     If .Tables.IndexOf("TBSegmentYTD") = -1 Then
                        gf_ValidatedSegmentYTD = False
                     End If
                  Else
                     gf_ValidatedSegmentYTD = False
                  End If
               End With
            End If
         End With
      Catch ex As Exception
         ' Unlike the other functions, failures here are not passed to the error handler; an
         ' unreadable or missing file simply yields False.
         gf_ValidatedSegmentYTD = False
      End Try
   End Function

   Public Function gf_TrialBalanceInitialize(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, ByRef cboEntity As DrateTix.FMerge_LookUp) As Boolean
      Try
         Dim ds As New DataSet
         Dim sSQL As String
         Dim sPeriod As String
         Dim intCtr As Integer
         Dim p_GroupCode As SqlClient.SqlParameter
         Dim p_EntityCode As SqlClient.SqlParameter
         Dim p_Fin_Period_Code As SqlClient.SqlParameter

         '2. Initialize Screen
         sPeriod = gf_retrieveMaxPeriod(pf_getMinYear)
         '2.1 Retrieve COA
         gf_TrialBalanceInitialize = True
         dgvImportedTB.Columns.Clear()

         ' Rows are limited to the group, the chosen entity and group level (SubGroupCode null or
         ' 0), and are joined up through all four COA levels so a level-one code can be excluded;
         ' the CAST in ORDER BY sorts codes numerically, so 9 comes before 10.
         sSQL = "SELECT A.Fin_COA_Summary_Code, A.Fin_COA_Code, COA_Code, B.Description, ImportDebit, ImportCredit, A.Forex_ImportRate, " & _
                "       Forex_ImportDebit, Forex_ImportCredit " & _
                "FROM Trx_COA_Summary A WITH (NOLOCK) INNER JOIN M_COA_LevelFour B WITH (NOLOCK) ON A.Fin_COA_Code = B.Fin_COA_Code " & _
                "     INNER JOIN M_COA_LevelThree C WITH (NOLOCK) ON B.Fin_COA_LevelThree_Code = C.Fin_COA_LevelThree_Code " & _
                "     INNER JOIN M_COA_LevelTwo D WITH (NOLOCK) ON C.Fin_COA_LevelTwo_Code = D.Fin_COA_LevelTwo_Code " & _
                "     INNER JOIN M_COA_LevelOne E WITH (NOLOCK) ON D.Fin_COA_LevelOne_Code = E.Fin_COA_LevelOne_Code " & _
                "WHERE A.GroupCode = @GroupCode AND " & _
                "      ISNULL(A.EntityCode, 0) = ISNULL(@EntityCode, 0) AND " & _
                "      ISNULL(A.SubGroupCode, 0) = '0' AND B.GroupCode = @GroupCode AND " & _
                "      A.Fin_Period_Code = @Fin_Period_Code AND E.COA_LevelOne_Code NOT IN ('52') " & _
                "ORDER BY CAST(COA_Code AS NUMERIC)"

         p_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.VarChar)
         p_EntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.VarChar)
         p_Fin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.VarChar)

         ' Appending an empty string turns Nothing into "", so each parameter carries a value.
         p_GroupCode.Value = gCompanyCode & ""
         p_EntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code") & ""
         p_Fin_Period_Code.Value = sPeriod & ""

         ds = clsConnection.gf_ExecuteStoredProcedureDataSet(True, CommandType.Text, sSQL, p_GroupCode, p_EntityCode, p_Fin_Period_Code)

         With ds
            If .Tables.Count > 0 Then
               With .Tables(0)
                  If .Rows.Count > 0 Then
                     For intCtr = 0 To .Rows.Count - 1
                        With .Rows(intCtr)
                           ' The rate is written back as formatted text, so the grid shows
                           ' FinmergeExRateDecimalFormat digits. A null rate is left as it is.
                           If Not IsDBNull(.Item("Forex_ImportRate")) Then
                              .Item("Forex_ImportRate") = DrateTix.clsExtend.gf_NumBoxFormatNumber(Format(CDbl(.Item("Forex_ImportRate")), FinmergeExRateDecimalFormat))
                           End If
                        End With
                     Next
                  End If
               End With
            End If
         End With

         With dgvImportedTB
            .Columns.Clear()
            ' If the query returned no table, Tables(0) throws and the Catch makes the function
            ' return False.
            .DataSource = ds.Tables(0)
            .Refresh()
            .Columns("COA_Code").HeaderText = "Account Code"
            .Columns("Description").HeaderText = "Description"
            .Columns("ImportDebit").HeaderText = "TB Debit"
            .Columns("ImportCredit").HeaderText = "TB Credit"
            .Columns("Forex_ImportRate").HeaderText = "Exchange Rate"
            .Columns("Forex_ImportRate").ReadOnly = True
            .Columns("Forex_ImportDebit").HeaderText = "Debit"
            .Columns("Forex_ImportDebit").ReadOnly = True
            .Columns("Forex_ImportCredit").HeaderText = "Credit"
            .Columns("Forex_ImportCredit").ReadOnly = True

            .Columns("COA_Code").Width = 85
            .Columns("Description").Width = 150
            .Columns("ImportDebit").Width = 75
            .Columns("ImportCredit").Width = 75
            .Columns(5).Width = 75
            .Columns(6).Width = 75
            .Columns(7).Width = 70

            .Columns("ImportDebit").ReadOnly = True
            .Columns("ImportCredit").ReadOnly = True
            .Columns("COA_Code").ReadOnly = True
            .Columns("Description").ReadOnly = True
            .Columns("Fin_COA_Summary_Code").Visible = False
            .Columns("Fin_COA_Code").Visible = False
            .Columns("ImportDebit").DefaultCellStyle.Format = FinmergeDecimalFormat
            .Columns("ImportCredit").DefaultCellStyle.Format = FinmergeDecimalFormat

            ' Foreign-currency amounts use FinmergeIntegerFormat rather than the decimal format of
            ' the TB columns, and are right-aligned explicitly.
            .Columns("Forex_ImportDebit").DefaultCellStyle.Format = FinmergeIntegerFormat
            .Columns("Forex_ImportDebit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("Forex_ImportCredit").DefaultCellStyle.Format = FinmergeIntegerFormat
            .Columns("Forex_ImportCredit").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Without the new-row placeholder, RowCount equals the number of bound rows, which
            ' gf_RecalculateDbCr loops over.
            .AllowUserToAddRows = False
         End With
      Catch ex As Exception
         gf_TrialBalanceInitialize = False
         gclsError.gf_ErrorHandler(ex, True)
      End Try
   End Function

   ''' <summary>
   ''' The totals are accumulated in the boxes' own Text, relying on VB's late conversion of the
   ''' string to a number on each addition.
   ''' </summary>
   Public Sub gf_RecalculateDbCr(ByRef dgvImportedTB As DrateTix.FMerge_DataGridViewEntry, _
                                 ByVal txtTotalDebit As DrateTix.FMerge_NumberBox, _
                                 ByVal txtTotalCredit As DrateTix.FMerge_NumberBox, _
                                 ByVal txtDifferences As DrateTix.FMerge_NumberBox)
      Dim intCtr As Integer
      txtTotalDebit.Text = 0
      txtTotalCredit.Text = 0
      txtDifferences.Text = 0

      If dgvImportedTB.RowCount > 0 Then
         For intCtr = 0 To dgvImportedTB.RowCount - 1
            ' CDbl of a DBNull or empty cell throws, and this Sub has no Catch, so such an error
            ' reaches the caller.
            txtTotalDebit.Text = txtTotalDebit.Text + CDbl(dgvImportedTB.Rows(intCtr).Cells("ImportDebit").Value)
            txtTotalCredit.Text = txtTotalCredit.Text + CDbl(dgvImportedTB.Rows(intCtr).Cells("ImportCredit").Value)
         Next
      End If
      ' True is passed as the digit count and converts to -1, so the regional default number of
      ' decimals is used; with two decimals, 1200.5 shows as 1,200.50.
      txtTotalDebit.Text = FormatNumber(txtTotalDebit.Text, True)
      txtTotalCredit.Text = FormatNumber(txtTotalCredit.Text, True)
      ' The difference is computed from the formatted strings, so it uses the rounded totals:
      ' 1,200.50 minus 1,000.25 gives 200.25.
      txtDifferences.Text = FormatNumber(txtTotalDebit.Text, True) - FormatNumber(txtTotalCredit.Text, True)
   End Sub
End Class
