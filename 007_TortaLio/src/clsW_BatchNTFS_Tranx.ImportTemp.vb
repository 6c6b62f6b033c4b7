' Imports one period's note values into the Trx_NotesV2_Import table through stored procedures.
' gf_ImportTemp first clears the stored rows for the group, entity, note and period. It then makes
' three passes over a mapping table, in this order: Values1/Values3, then Values2/Values4, then
' Forex1/Forex2. In each pass, every mapping row is resolved to a sub-category column and a
' sub-transaction row of the Excel import, and its values are computed and inserted. A detail row
' carrying the two comments is written last. gf_RetrieveRecord supplies the rate already stored
' for an earlier period of the same financial year, which the Values1 formula uses to value the
' previous year-to-date amount. The parameter objects are created once and shared by every call,
' so each pass overwrites the values it needs just before each insert.
Option Strict Off
Option Explicit On

Imports FMergeBusiness
Partial Public Class clsW_BatchNTFS_Tranx
	Inherits clsData
	
	''' <summary>
	''' Returns True after the delete, all three passes and the detail insert have run, and False if
	''' any step throws. The first table of lDataSet is the mapping: each row's Row_Values picks the
	''' pass, Fin_Column_Code and Fin_Row_Code are keys into the sub-category and sub-transaction
	''' tables, Row_RateOption picks the rate and ValuesSetting picks the rounding. The amounts
	''' themselves come from the first table of dsExcelImport, addressed by the RowIndex and
	''' ColumnName those lookups return.
	''' </summary>
	Private Function gf_ImportTemp(ByRef dClosingRate As Decimal, ByRef dAverageRate As Decimal, ByRef dPreviousClosingRate As Decimal, ByRef dsExcelImport As DataSet, ByRef dsRateWorksheet As DataSet, ByRef lDataSet As DataSet, ByRef iFinNote As Integer, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef sEntity As String, ByRef dtblNTFSDataSubCat As DataTable, ByRef dtblNTFSDataSubTranx As DataTable, ByRef dtblNTFSRateSubCat As DataTable, ByRef dtblNTFSRateSubTranx As DataTable, ByRef sCommentOne As String, ByRef sCommentTwo As String) As Boolean
		Try
			
			Dim sSQL As String
			Dim dImportValue As Decimal
			Dim dPrevious As Decimal
			
			Dim paramCashFlowForex As SqlClient.SqlParameter
			Dim paramGroupCode As SqlClient.SqlParameter
			Dim paramEntityCode As SqlClient.SqlParameter
			Dim paramFin_Notes_Code As SqlClient.SqlParameter
			Dim paramFin_Notes_SubCategory_Code As SqlClient.SqlParameter
			Dim paramFin_Notes_SubTranx_Code As SqlClient.SqlParameter
			Dim paramFin_Period_Code As SqlClient.SqlParameter
			Dim paramFin_PrePeriod_Code As SqlClient.SqlParameter
			Dim paramImportValue As SqlClient.SqlParameter
			Dim paramclosingRate As SqlClient.SqlParameter
			Dim paramType As SqlClient.SqlParameter
			Dim paramCommentOne As SqlClient.SqlParameter
			Dim paramCommentTwo As SqlClient.SqlParameter
			Dim paramForex_ImportValue As SqlClient.SqlParameter
			Dim paramForex_ImportRate As SqlClient.SqlParameter
			Dim paramRowValuesType As SqlClient.SqlParameter
			Dim paramLoginID As SqlClient.SqlParameter
			Dim sInsertSql As String
			Dim sImportForexInsertSql As String
			Dim sRowValues As String
			Dim sRateOption As String
			Dim iRow As Integer
			
			Dim drSubCat() As System.Data.DataRow
			Dim drSubTranx() As System.Data.DataRow
			Dim sFin_Notes_SubCategory_Code As String
			Dim sFin_Notes_SubTranx_Code As String
			Dim sFin_Column_Code As String
			Dim sRowIndex As String
			
			sSQL = ""
			' The Values passes call the first procedure, and the Forex pass calls the second.
			sInsertSql = "Finproc_Trx_NotesV2_ImportInsert"
			sImportForexInsertSql = "Movement_NotesV2_ImportForexInsert"
			
			' Each parameter object is built once and placed into several parameter arrays, so a
			' value set for one call stays in place for later calls until it is overwritten.
			paramGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
			paramEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
			paramFin_Notes_Code = New SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
			paramFin_Notes_SubCategory_Code = New SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
			paramFin_Notes_SubTranx_Code = New SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
			paramFin_Period_Code = New SqlClient.SqlParameter("@Fin_Period_Code", SqlDbType.Int)
			paramCashFlowForex = New SqlClient.SqlParameter("@CashFlowForex", SqlDbType.Decimal)
			paramImportValue = New SqlClient.SqlParameter("@ImportValue", SqlDbType.Decimal)
			paramForex_ImportRate = New SqlClient.SqlParameter("@Forex_ImportRate", SqlDbType.Decimal)
			paramForex_ImportValue = New SqlClient.SqlParameter("@Forex_ImportValue", SqlDbType.Decimal)
			paramclosingRate = New SqlClient.SqlParameter("@CurrClosingRate", SqlDbType.Decimal)
			paramFin_PrePeriod_Code = New SqlClient.SqlParameter("@Fin_PrePeriod_Code", SqlDbType.Int)
			paramType = New SqlClient.SqlParameter("@Type", SqlDbType.NVarChar)
			paramLoginID = New SqlClient.SqlParameter("@LoginID", SqlDbType.Int)
			paramCommentOne = New SqlClient.SqlParameter("@CommentOne", SqlDbType.NVarChar)
			paramCommentTwo = New SqlClient.SqlParameter("@commentTwo", SqlDbType.NVarChar)
			paramRowValuesType = New SqlClient.SqlParameter("@RowValuesType", SqlDbType.Int)
			
			' These values are fixed for the whole import and are shared by the delete, every
			' insert and the detail insert.
			paramGroupCode.Value = clsData.GroupId
			paramEntityCode.Value = sEntity
			paramFin_Notes_Code.Value = iFinNote
			paramFin_Period_Code.Value = cboPeriod.Text("Fin_Period_Code")
			' CashFlowForex is sent as zero on every call. The code sets it to zero again before
			' and after each insert.
			paramCashFlowForex.Value = 0
			paramLoginID.Value = clsData.LoginId
			paramclosingRate.Value = dClosingRate
			' The previous period code is passed only to the Forex insert procedure.
			paramFin_PrePeriod_Code.Value = pclsW_BatchNotesToAccount.gf_RetrievePrevPeriod(cboPeriod)
			paramCommentOne.Value = sCommentOne
			paramCommentTwo.Value = sCommentTwo
			
			' The delete runs before any insert and receives only the four key parameters: group,
			' entity, note and period.
			clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_ImportDelete", New System.Data.SqlClient.SqlParameter() {paramGroupCode, paramEntityCode, paramFin_Notes_Code, paramFin_Period_Code})
			
			
			
			With lDataSet
				' When the mapping table is missing or has no rows, nothing is inserted, but the
				' delete and the detail insert still run and the function returns True.
				If .Tables.Count > 0 Then
					With .Tables(0)
						If .Rows.Count > 0 Then
							' The rows come sorted by Row_Code and then Column_Code, so the
							' inserts proceed row by row and, within a row, column by column.
							Dim ImportValueRowsValues1() As System.Data.DataRow = .Select("Row_Values IN ('Values1', 'Values3')", "Row_Code,Column_Code")
							If ImportValueRowsValues1.Length > 0 Then
								For iRow = 0 To ImportValueRowsValues1.Length - 1
									' The lookups are reset on every iteration, so a match from
									' the previous mapping row cannot carry over when the current
									' row finds nothing.
									sFin_Notes_SubCategory_Code = ""
									sFin_Column_Code = ""
									sFin_Notes_SubTranx_Code = ""
									sRowIndex = ""
									' Only the first matching sub-category is used. Its ColumnName
									' names the Excel column that holds the amount.
									drSubCat = dtblNTFSDataSubCat.Select("Fin_Notes_SubCategory_Code = '" & ImportValueRowsValues1(iRow).Item("Fin_Column_Code") & "'")
									If drSubCat.Length > 0 Then
										sFin_Notes_SubCategory_Code = drSubCat(0).Item("Fin_Notes_SubCategory_Code")
										sFin_Column_Code = drSubCat(0).Item("ColumnName")
									End If
									' Only the first matching sub-transaction is used. Its
									' RowIndex, held as a string, gives the Excel row position and
									' is converted implicitly when used as an index.
									drSubTranx = dtblNTFSDataSubTranx.Select("Fin_Notes_SubTranx_Code = '" & ImportValueRowsValues1(iRow).Item("Fin_Row_Code") & "'")
									If drSubTranx.Length > 0 Then
										sFin_Notes_SubTranx_Code = drSubTranx(0).Item("Fin_Notes_SubTranx_Code")
										sRowIndex = drSubTranx(0).Item("RowIndex")
									End If
									' A mapping row is skipped without error unless both its
									' column and its row resolve.
									If sFin_Notes_SubCategory_Code <> "" Then
										If sFin_Notes_SubTranx_Code <> "" Then
											paramFin_Notes_SubTranx_Code.Value = sFin_Notes_SubTranx_Code
											paramFin_Notes_SubCategory_Code.Value = sFin_Notes_SubCategory_Code
											sRowValues = ImportValueRowsValues1(iRow).Item("Row_Values")
											sRateOption = ImportValueRowsValues1(iRow).Item("Row_RateOption")
											sSQL = ""
											sSQL = ImportValueRowsValues1(iRow).Item("ValuesSetting")
											' The previous year-to-date amount is fetched for this
											' exact cell of the note.
											dPrevious = gf_RetrievePreviousYTD(sEntity, iFinNote, sRowValues, paramFin_Notes_SubTranx_Code.Value, paramFin_Notes_SubCategory_Code.Value, cboPeriod)
											' The imported value is the movement for the period:
											' the Excel year-to-date figure minus the previous
											' year-to-date amount. For example, 1,500 in Excel
											' with 1,200 previously gives 300.
											paramImportValue.Value = clsExtended.IsDBNumberNull(dsExcelImport.Tables(0).Rows(sRowIndex).Item(sFin_Column_Code)) - dPrevious
											' The rate is chosen from the rate worksheet and
											' tables according to the row's rate option.
											paramForex_ImportRate.Value = gf_RetrieveImportRate(sEntity, iFinNote, cboPeriod, dsRateWorksheet, dClosingRate, dAverageRate, dPreviousClosingRate, sRateOption, dtblNTFSRateSubCat, dtblNTFSRateSubTranx, sFin_Notes_SubTranx_Code, sFin_Notes_SubCategory_Code)
											' For Values3 the movement is converted at the chosen
											' rate. For example, 300 at 1.5 gives 450.
											If sRowValues = "Values3" Then
												paramForex_ImportValue.Value = paramImportValue.Value * paramForex_ImportRate.Value
												paramType.Value = sRowValues
											Else
												' For Values1, the rate stored for the earlier
												' period is fetched. When that rate is zero, either
												' because no row was found or because the lookup
												' failed, the previous closing rate is used instead.
												dImportValue = gf_RetrieveRecord(sEntity, iFinNote, paramFin_Notes_SubTranx_Code.Value, paramFin_Notes_SubCategory_Code.Value, cboPeriod)
												If dImportValue = 0 Then
													dImportValue = dPreviousClosingRate
												End If
												' Formula includes the previous YTD value.
												If sRowValues = "Values1" Then
													' The Values1 formula converts the full year-to-date
													' amount at the current rate and subtracts the
													' previous amount at its own rate. For example,
													' 1,500 × 1.5 − 1,200 × 1.4 = 2,250 − 1,680 = 570.
													paramForex_ImportValue.Value = clsExtended.IsDBNumberNull(dsExcelImport.Tables(0).Rows(sRowIndex).Item(sFin_Column_Code)) * clsExtended.IsDBNumberNull(paramForex_ImportRate.Value) - (dPrevious * dImportValue)
													paramType.Value = sRowValues
												End If
											End If
											' Only the foreign-exchange value is rounded. The
											' import value is inserted as computed.
											paramForex_ImportValue.Value = clsExtended.IsDBNumberNull(paramForex_ImportValue.Value)
											' ValuesSetting selects the rounding: "DecimalPoint"
											' rounds to 2 places, "DecimalPoint4" rounds to 4, and
											' any other setting rounds to a whole number.
											' Math.Round rounds halves to even by default, so 2.5
											' becomes 2.
											If sSQL = "DecimalPoint" Then
												paramForex_ImportValue.Value = System.Math.Round(paramForex_ImportValue.Value, 2)
											ElseIf sSQL = "DecimalPoint4" Then
												paramForex_ImportValue.Value = System.Math.Round(paramForex_ImportValue.Value, 4)
											Else
												paramForex_ImportValue.Value = System.Math.Round(paramForex_ImportValue.Value, 0)
											End If
											paramCashFlowForex.Value = 0
											' This insert sends twelve parameters. The closing
											' rate, previous period and row-type parameters are
											' not included.
											clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sInsertSql, New System.Data.SqlClient.SqlParameter() {paramGroupCode, paramEntityCode, paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, paramFin_Notes_SubTranx_Code, paramFin_Period_Code, paramImportValue, paramForex_ImportRate, paramForex_ImportValue, paramType, paramCashFlowForex, paramLoginID})
											paramCashFlowForex.Value = 0
										End If
									End If
								Next
							End If
							
							' The Values2/Values4 pass takes the Excel amount as it stands. It
							' does not subtract a previous year-to-date amount and does not look
							' up a rate.
							Dim ImportValueRowsValues2() As System.Data.DataRow = .Select("Row_Values IN ('Values2', 'Values4')", "Row_Code,Column_Code")
							If ImportValueRowsValues2.Length > 0 Then
								For iRow = 0 To ImportValueRowsValues2.Length - 1
									sFin_Notes_SubCategory_Code = ""
									sFin_Column_Code = ""
									sFin_Notes_SubTranx_Code = ""
									sRowIndex = ""
									drSubCat = dtblNTFSDataSubCat.Select("Fin_Notes_SubCategory_Code = '" & ImportValueRowsValues2(iRow).Item("Fin_Column_Code") & "'")
									If drSubCat.Length > 0 Then
										sFin_Notes_SubCategory_Code = drSubCat(0).Item("Fin_Notes_SubCategory_Code")
										sFin_Column_Code = drSubCat(0).Item("ColumnName")
									End If
									drSubTranx = dtblNTFSDataSubTranx.Select("Fin_Notes_SubTranx_Code = '" & ImportValueRowsValues2(iRow).Item("Fin_Row_Code") & "'")
									If drSubTranx.Length > 0 Then
										sFin_Notes_SubTranx_Code = drSubTranx(0).Item("Fin_Notes_SubTranx_Code")
										sRowIndex = drSubTranx(0).Item("RowIndex")
									End If
									If sFin_Notes_SubCategory_Code <> "" Then
										If sFin_Notes_SubTranx_Code <> "" Then
											paramFin_Notes_SubTranx_Code.Value = sFin_Notes_SubTranx_Code
											paramFin_Notes_SubCategory_Code.Value = sFin_Notes_SubCategory_Code
											sRowValues = ImportValueRowsValues2(iRow).Item("Row_Values")
											sSQL = ""
											sSQL = ImportValueRowsValues2(iRow).Item("ValuesSetting")
											paramImportValue.Value = clsExtended.IsDBNumberNull(dsExcelImport.Tables(0).Rows(sRowIndex).Item(sFin_Column_Code))
											paramType.Value = sRowValues
											' The foreign-exchange value starts as a copy of the
											' import value, converted to Double before rounding.
											paramForex_ImportValue.Value = CDbl(paramImportValue.Value)
											If sSQL = "DecimalPoint" Then
												paramForex_ImportValue.Value = System.Math.Round(paramForex_ImportValue.Value, 2)
											ElseIf sSQL = "DecimalPoint4" Then
												paramForex_ImportValue.Value = System.Math.Round(paramForex_ImportValue.Value, 4)
											Else
												paramForex_ImportValue.Value = System.Math.Round(paramForex_ImportValue.Value, 0)
											End If
											' A rate of 1 is stored, which matches a
											' foreign-exchange value equal to the import value
											' apart from rounding.
											paramForex_ImportRate.Value = 1
											paramCashFlowForex.Value = 0
											Call clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sInsertSql, New System.Data.SqlClient.SqlParameter() {paramGroupCode, paramEntityCode, paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, paramFin_Notes_SubTranx_Code, paramFin_Period_Code, paramImportValue, paramForex_ImportRate, paramForex_ImportValue, paramType, paramCashFlowForex, paramLoginID})
											paramCashFlowForex.Value = 0
										End If
									End If
								Next
							End If
							
							' The Forex pass reads no Excel amount. It only resolves the keys and
							' lets the procedure work from the closing rate and the previous
							' period code.
							Dim ImportValueRowsForex() As System.Data.DataRow = .Select("Row_Values IN ('Forex1', 'Forex2')", "Row_Code,Column_Code")
							If ImportValueRowsForex.Length > 0 Then
								For iRow = 0 To ImportValueRowsForex.Length - 1
									sFin_Notes_SubCategory_Code = ""
									sFin_Column_Code = ""
									sFin_Notes_SubTranx_Code = ""
									sRowIndex = ""
									
									drSubCat = dtblNTFSDataSubCat.Select("Fin_Notes_SubCategory_Code = '" & ImportValueRowsForex(iRow).Item("Fin_Column_Code") & "'")
									If drSubCat.Length > 0 Then
										sFin_Notes_SubCategory_Code = drSubCat(0).Item("Fin_Notes_SubCategory_Code")
										sFin_Column_Code = drSubCat(0).Item("ColumnName")
									End If
									
									drSubTranx = dtblNTFSDataSubTranx.Select("Fin_Notes_SubTranx_Code = '" & ImportValueRowsForex(iRow).Item("Fin_Row_Code") & "'")
									If drSubTranx.Length > 0 Then
										sFin_Notes_SubTranx_Code = drSubTranx(0).Item("Fin_Notes_SubTranx_Code")
										sRowIndex = drSubTranx(0).Item("RowIndex")
									End If
									
									If sFin_Notes_SubCategory_Code <> "" Then
										If sFin_Notes_SubTranx_Code <> "" Then
											paramFin_Notes_SubTranx_Code.Value = sFin_Notes_SubTranx_Code
											paramFin_Notes_SubCategory_Code.Value = sFin_Notes_SubCategory_Code
											
											' Forex1 and Forex2 rows are both sent with row type
											' 3.
											paramRowValuesType.Value = 3
											paramCashFlowForex.Value = 0
											clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sImportForexInsertSql, New System.Data.SqlClient.SqlParameter() {paramGroupCode, paramEntityCode, paramFin_Notes_Code, paramFin_Notes_SubCategory_Code, paramFin_Notes_SubTranx_Code, paramFin_Period_Code, paramLoginID, paramRowValuesType, paramclosingRate, paramFin_PrePeriod_Code})
										End If
									End If
								Next
							End If
						End If
					End With
				End If
			End With
			
			' The detail insert runs after all three passes, even when no mapping rows were found,
			' and stores the two comments for the group, entity, note and period.
			clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, "Finproc_Trx_NotesV2_Import_DetailInsert", New System.Data.SqlClient.SqlParameter() {paramGroupCode, paramEntityCode, paramFin_Notes_Code, paramFin_Period_Code, paramCommentOne, paramCommentTwo, paramLoginID})
			
			' True is returned only when every step completed. Any exception is passed to the error
			' handler, and the function returns False.
			Return True
			
		Catch ex As Exception
			' The exception is handed to the shared error handler, and the caller sees only the
			' False result.
			gclsError.gf_ErrorHandler(ex, False)
			Return False
		End Try
	End Function
	
	
	
	''' <summary>
	''' Returns the Forex_ImportRate stored for the same group, entity, note, sub-transaction and
	''' sub-category, taken from the latest stored period that is no later than the previous period
	''' and that lies in the current period's financial year. A null rate is returned as 0 through
	''' ISNULL.
	''' </summary>
	Public Overloads Function gf_RetrieveRecord(ByRef sEntity As String, ByRef sFinNote As String, ByRef sFin_Notes_SubTranx_Code As String, ByRef sFin_Notes_SubCategory_Code As String, ByRef cboPeriod As DrateTix.FMerge_LookUp) As Decimal
		Try
			'Get rate from previous period
			Dim dRate As Decimal
			Dim sSQL As String
			Dim dstemp As DataSet
			Dim sPrevPeriod As String
			dRate = 0
			sSQL = ""
			sPrevPeriod = "0"
			dstemp = New DataSet
			' The previous period comes from the same helper that gf_ImportTemp uses.
			sPrevPeriod = pclsW_BatchNotesToAccount.gf_RetrievePrevPeriod(cboPeriod)
			
			' Text values have their single quotes doubled before they are embedded. When no
			' period or year matches, the inner ISNULL calls fall back to 0, so the outer query
			' compares against period 0. For example, with previous period 6 and stored rows for
			' periods 3 and 5 of the same year, the MAX picks 5, and the rate from period 5 is
			' returned.
			sSQL = "SELECT ISNULL(Forex_ImportRate,0) FROM Trx_NotesV2_Import WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' " & "AND EntityCode = '" & Replace(sEntity, "'", "''") & "' AND " & _
			  "      Fin_Notes_Code = '" & Replace(sFinNote, "'", "''") & "' AND Fin_Notes_SubTranx_Code = '" & Replace(sFin_Notes_SubTranx_Code, "'", "''") & "' AND " & _
			  "      Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' AND " & _
			  "      Fin_Period_Code = ISNULL((SELECT MAX(X.Fin_Period_Code) " & _
			  "                                FROM Trx_NotesV2_Import X WITH (NOLOCK) INNER JOIN M_Period Y WITH (NOLOCK) ON " & _
			  "                                     X.Fin_Period_Code = Y.Fin_Period_Code " & _
			  "                                WHERE X.GroupCode = '" & clsData.GroupId & "' AND EntityCode = '" & Replace(sEntity, "'", "''") & "' AND " & _
			  "                                      Fin_Notes_Code = '" & Replace(sFinNote, "'", "''") & "' AND " & _
			  "                                      Fin_Notes_SubTranx_Code = '" & Replace(sFin_Notes_SubTranx_Code, "'", "''") & "' AND " & _
			  "                                      Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' AND " & _
			  "                                      X.Fin_Period_Code <= '" & Replace(sPrevPeriod, "'", "''") & "' AND " & _
			  "                                      Fin_Year_Code = ISNULL((SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
			  "                                                              WHERE GroupCode = '" & clsData.GroupId & "' AND " & _
			  "                                                                    Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'),0)),0)"
			' The query runs as plain text rather than as a stored procedure.
			dstemp = clsConnection.gf_ExecuteDataset(sSQL)
			With dstemp
				If .Tables.Count > 0 Then
					With .Tables(0)
						If .Rows.Count > 0 Then
							' Only the first column of the first row is read. When no row comes
							' back, dRate stays 0.
							dRate = .Rows(0).Item(0)
						End If
					End With
				End If
			End With
			
			Return dRate
			
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, False)
			' Nothing converts to 0 for a Decimal, so a failed lookup looks the same to the caller
			' as a missing rate, and the Values1 formula then falls back to the previous closing
			' rate.
			Return Nothing
		End Try
	End Function
	
End Class
