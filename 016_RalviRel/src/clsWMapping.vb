' Imports a chart-of-accounts mapping from an Excel sheet, lets the user match each imported
' account to a level-four account in a grid, and checks that the mapping is complete. An import
' reads the sheet named COA through the ACE OLE DB provider and checks its headers and row
' lengths. Only then does it empty Trx_COAMapping and insert one row per sheet line, optionally
' resolving level-four codes from extra sheet columns. The grid is rebuilt with a fixed six-column
' layout that the fill, lookup and description methods address by both index and name. Rows come
' either from stored procedure Movement_COAMapping or from a direct join against M_COA_LevelFour.
' gf_UpdateRecord writes one row's chosen account code by its map key.
#Region "Imports"

Imports DrateTix
Imports DrateTix.FMerge_DataGridViewEntry

#End Region

Public Class clsWMapping

#Region "Public Variables"

	''' <summary>
	''' Fetches a level-four account by its Fin_COA_Code when a grid lookup is completed in
	''' gf_GetChartOfAccDesc.
	''' </summary>
	Private pclsCOA_LevelFour As New FMergeBusiness.clsCOA_LevelFour

#End Region

#Region "Private Functions"

	''' <summary>
	''' Doubles every apostrophe so the value can sit inside a single-quoted SQL literal.
	''' </summary>
	Private Function validSQLStr(ByVal InputString As String) As String
		'<Used to avoid invalid SQL query that contain apostrophe>
		Dim iPos As Integer = 0
		iPos = InStr(InputString, "'")
		Do Until iPos = 0
			' Left keeps the text up to and including the apostrophe and Mid restarts at it, so
			' the apostrophe appears twice: "O'Brien" becomes "O''Brien".
			InputString = Strings.Left(InputString, iPos) & Mid(InputString, iPos)
			' The search resumes two characters on, past the new pair, so a doubled apostrophe is
			' never doubled again.
			iPos = InStr(iPos + 2, InputString, "'")
		Loop
		Return InputString
	End Function

	''' <summary>
	''' Fills lDataset with a table named "ImportTable" holding the sheet's non-blank rows, and
	''' returns False when the file cannot be opened or read.
	''' </summary>
	Private Function ExcelConnection(ByRef strLocation As String, ByRef lDataset As DataSet, ByVal sType As String) As Boolean
		' HDR=YES turns the first sheet row into column names, which pf_ImportCOAExcelValidation
		' later checks as captions.
		Dim strConnection As String = "Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & strLocation & "; Extended Properties=" & Chr(34) & "Excel 12.0 Xml;HDR=YES;MAXSCANROWS=0;IMEX=1;" & Chr(34)

		ExcelConnection = True

		Dim sqlconn As New OleDb.OleDbConnection(strConnection)
		Dim sqlcmd As New OleDb.OleDbCommand
		Dim sqlAdapter As New OleDb.OleDbDataAdapter
		Dim oTable As DataTable
		Dim strSheetName As String = ""

		Try
			sqlconn.Open()
			oTable = sqlconn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, Nothing)
			' A workbook with no sheets raises an exception that the Catch below handles, so the
			' method returns False.
			If oTable Is Nothing OrElse oTable.Rows.Count < 1 Then
				Throw New Exception(CStr(gclsError.gf_ErrorHandler("NoWorksheetName", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)))
			End If

			' Only "COA" selects a sheet; any other type leaves the sheet name empty.
			Select Case sType
				Case "COA"
					strSheetName = "COA$"
			End Select
			sqlconn.Close()

			' Rows whose Code or Description is null or empty are dropped here, so later code can
			' read the first two columns of every row.
			sqlcmd.CommandText = "SELECT * FROM [" & strSheetName & "] WHERE IsNull([Code])=False AND IsNull([Description])=False AND IsEmpty([Code])=False AND IsEmpty([Description])=False"
			sqlAdapter.SelectCommand = sqlcmd
			sqlAdapter.SelectCommand.Connection = sqlconn
			sqlconn.Open()
			sqlAdapter.Fill(lDataset, "ImportTable")
			sqlconn.Close()

		Catch ex As Exception
			' Any failure while opening, reading the schema or filling ends here, and the method
			' reports a generic invalid-file error.
			ExcelConnection = False
			gclsError.gf_ErrorHandler("InvalidIncorrectFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
		Finally
			sqlcmd.Dispose()
			sqlconn.Close()
		End Try

	End Function

#End Region

#Region "Public Functions"

#Region "Form Functions"

	''' <summary>
	''' Points the entity lookup at M_Entity_Main, restricted to the given group code and showing
	''' descriptions in alphabetical order.
	''' </summary>
	Public Function gf_IntializeForm(ByRef cboEntity As FMerge_LookUp, ByRef sGroupCode As String) As Boolean
		With cboEntity
			.ConnectionString = FMergeBusiness.clsConnection.strConnection
			.SetQuerry = "SELECT Fin_Entity_Main_Code, Description FROM M_Entity_Main WITH (NOLOCK)"
			.WhereClause = "Where Group_Code='" & sGroupCode & "'"
			.ReturnValue = "Description"
			.OrderBy = "ORDER BY Description"
		End With
	End Function

	''' <summary>
	''' "L4" deletes only the formulas for one group and entity; every other type empties the whole
	''' of Trx_COAMapping.
	''' </summary>
	Public Function gf_DeleteRecord(ByRef sType As String, ByRef sGroupCode As String, ByRef sEntityCode As String) As Boolean
		Dim sSQLStr As String
		Try
			gf_DeleteRecord = True
			If sType = "L4" Then
				sSQLStr = "DELETE FROM M_COAFormula WHERE GroupCode = '" & sGroupCode & "' AND EntityCode = '" & sEntityCode & "'"
				FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			Else
				' This delete has no group or entity filter, so mappings for every group are
				' removed.
				sSQLStr = "DELETE FROM Trx_COAMapping"
				FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			End If
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_DeleteRecord = False
		End Try
	End Function

	''' <summary>
	''' Rebuilds the grid from scratch; the column order set here is addressed by index in
	''' gf_GetChartOfAccDesc and gf_DatagridLookupColumn, so moving a column breaks them.
	''' </summary>
	Public Function gf_InitializeForm(ByVal dgvMapping As FMerge_DataGridViewEntry) As Boolean

		With dgvMapping
			.Rows.Clear()
			.Columns.Clear()
			.AutoSize = False
			.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
			.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
			.AllowUserToAddRows = False

			' Column 0 is hidden and holds the mapping key; its cell Tag is passed to
			' Movement_COAMapping when a lookup opens.
			.Columns.Insert(0, New DataGridViewTextBoxColumn)
			.Columns(0).Tag = "FinCOAMap"
			.Columns(0).Name = "FinCOAMap"
			.Columns(0).Visible = False

			.Columns.Insert(1, New DataGridViewTextBoxColumn)
			.Columns(1).HeaderText = "Accouts Souce"
			.Columns(1).Tag = "FinCOAMap"
			' Width is header length times a factor: the 13-character header gives 91 pixels.
			.Columns(1).Width = Len(.Columns(1).HeaderText) * 7
			.Columns(1).Name = "AccSource"
			.Columns(1).ReadOnly = True

			.Columns.Insert(2, New DataGridViewTextBoxColumn)
			.Columns(2).HeaderText = "Description"
			.Columns(2).Tag = "FinCOAMap"
			.Columns(2).Width = Len(.Columns(2).HeaderText) * 23
			.Columns(2).Name = "AccDescription"
			.Columns(2).ReadOnly = True

			.Columns.Insert(3, New DataGridViewTextBoxColumn)
			.Columns(3).Tag = "Fin_COA_Code"
			.Columns(3).Name = "Fin_COA_Code"
			.Columns(3).Visible = False

			' Columns 4 and 5 are lookups tagged "Fin_COA_Code"; that Tag is the key passed to
			' AddLookupData.
			.Columns.Insert(4, New LookupColumn)
			.Columns(4).HeaderText = "Accounts Code"
			.Columns(4).Tag = "Fin_COA_Code"
			.Columns(4).Width = Len(.Columns(4).HeaderText) * 7
			.Columns(4).Name = "COA_Code"

			.Columns.Insert(5, New LookupColumn)
			.Columns(5).HeaderText = "Description"
			.Columns(5).Tag = "Fin_COA_Code"
			.Columns(5).Width = Len(.Columns(5).HeaderText) * 28
			.Columns(5).Name = "Description"
		End With

		Dim dgvColumn As DataGridViewColumn
		' Sorting is disabled on every column, so grid row i stays aligned with data row i.
		For Each dgvColumn In dgvMapping.Columns
			dgvColumn.SortMode = DataGridViewColumnSortMode.NotSortable
		Next
	End Function

	''' <summary>
	''' Order matters: the sheet is validated before gf_DeleteRecord empties Trx_COAMapping, so a
	''' rejected file leaves the existing mapping in place.
	''' </summary>
	Public Function gf_InsertCOAExcel(ByRef txtLocation As System.Windows.Forms.TextBox, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef chkExisting As CheckBox) As Boolean
		Dim lExcelDataset As DataSet
		Try
			lExcelDataset = New DataSet
			gf_InsertCOAExcel = True
			If ExcelConnection(txtLocation.Text, lExcelDataset, "COA") = True Then
				If pf_ImportCOAExcelValidation(lExcelDataset, chkExisting) = False Then gf_InsertCOAExcel = False : Exit Function
				' "Mapping" is not "L4", so this call clears the entire mapping table before the
				' new rows are inserted.
				If gf_DeleteRecord("Mapping", sGroupCode, sEntityCode) = False Then gf_InsertCOAExcel = False : Exit Function
				If gf_SaveRecord(lExcelDataset, sGroupCode, sEntityCode, chkExisting) = False Then gf_InsertCOAExcel = False : Exit Function

			Else
				gf_InsertCOAExcel = False
				Exit Function
			End If

		Catch ex As Exception
			gf_InsertCOAExcel = False
		End Try

	End Function

	''' <summary>
	''' Clears and rebuilds the grid layout first, because the fill below writes by row index and
	''' expects an empty grid.
	''' </summary>
	Public Function gf_ImportCOA(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvMapping As System.Windows.Forms.DataGridView, ByRef chkExisting As CheckBox, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef chkHide As CheckBox, ByRef chkLevelThreeMapping As CheckBox) As Boolean
		Try
			gf_InitializeForm(dgvMapping)
			gf_ImportCOAExcel(ErrorProvider, dgvMapping, chkExisting, sGroupCode, sEntityCode, chkHide, chkLevelThreeMapping)
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Loads mapping rows and copies them into the grid; the source must return columns FinCOAMap,
	''' AccSource, AccDescription, Fin_COA_Code, COA_Code and Description.
	''' </summary>
	Private Function gf_ImportCOAExcel(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByVal dgvMapping As DataGridView, ByRef chkExisting As CheckBox, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef chkHide As CheckBox, ByRef chkLevelThreeMapping As CheckBox) As Boolean
		Dim lExcelDataset, lDataset As DataSet
		Try
			lExcelDataset = New DataSet
			lDataset = New DataSet

			' Without the existing-code option the stored procedure computes the mapping, with the
			' level-three flag taken from its checkbox; with it the stored table is read as is.
			If Not chkExisting.Checked Then
				If chkLevelThreeMapping.Checked Then
					' The group and entity codes are converted to Integer for this call, so a
					' non-numeric code raises an error handled by the Catch below.
					lDataset = gf_ExecuteMapping(sGroupCode, sEntityCode, chkHide, True)
				Else
					lDataset = gf_ExecuteMapping(sGroupCode, sEntityCode, chkHide, False)
				End If
			Else
				lDataset = gf_RetrieveMapping(sGroupCode, sEntityCode, chkHide)
			End If

			Dim i As Integer
			Dim dtbl1 As DataTable
			With lDataset
				If .Tables.Count > 0 Then
					dtbl1 = .Tables(0)
					If dtbl1.Rows.Count > 0 Then
						For i = 0 To dtbl1.Rows.Count - 1
							' Rows.Add appends at the end, and the grid was emptied beforehand, so
							' index i is the row just added.
							dgvMapping.Rows.Add()
							dgvMapping.Rows(i).Cells("FinCOAMap").Value = dtbl1.Rows(i).Item("FinCOAMap")
							dgvMapping.Rows(i).Cells("FinCOAMap").Tag = dtbl1.Rows(i).Item("FinCOAMap")

							dgvMapping.Rows(i).Cells("AccSource").Value = dtbl1.Rows(i).Item("AccSource")
							' The account-source cells carry the mapping key as their Tag, and the
							' level-four cells carry Fin_COA_Code.
							dgvMapping.Rows(i).Cells("AccSource").Tag = dtbl1.Rows(i).Item("FinCOAMap")

							dgvMapping.Rows(i).Cells("AccDescription").Value = dtbl1.Rows(i).Item("AccDescription")
							dgvMapping.Rows(i).Cells("AccDescription").Tag = dtbl1.Rows(i).Item("FinCOAMap")

							dgvMapping.Rows(i).Cells("Fin_COA_Code").Value = dtbl1.Rows(i).Item("Fin_COA_Code")
							dgvMapping.Rows(i).Cells("Fin_COA_Code").Tag = dtbl1.Rows(i).Item("Fin_COA_Code")

							dgvMapping.Rows(i).Cells("COA_Code").Value = dtbl1.Rows(i).Item("COA_Code")
							dgvMapping.Rows(i).Cells("COA_Code").Tag = dtbl1.Rows(i).Item("Fin_COA_Code")

							dgvMapping.Rows(i).Cells("Description").Value = dtbl1.Rows(i).Item("Description")
							dgvMapping.Rows(i).Cells("Description").Tag = dtbl1.Rows(i).Item("Fin_COA_Code")
						Next
					End If
					dtbl1 = Nothing
				End If
			End With

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Inserts one Trx_COAMapping row per sheet row and, with the existing-code option, sets each
	''' row's Fin_COA_Code from sheet columns 2 and 3.
	''' </summary>
	Private Function gf_SaveRecord(ByRef lExcelDataset As DataSet, ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef chkExisting As CheckBox) As Boolean
		Dim sSQLStr, sFinCOACode As String
		Dim iCount As Integer
		Dim lDataSet As DataSet
		Try
			gf_SaveRecord = True
			With lExcelDataset
				If .Tables.Count > 0 Then
					Dim dtbl1 As DataTable
					dtbl1 = .Tables(0)
					If dtbl1.Rows.Count > 0 Then
						For iCount = 0 To dtbl1.Rows.Count - 1
							' Columns 0 and 1 are the Code and Description checked by
							' pf_ImportCOAExcelValidation; apostrophes are doubled before
							' trimming.
							sSQLStr = "INSERT INTO Trx_COAMapping(GroupCode, EntityCode, AccSource, Description)" & _
							"VALUES('" & sGroupCode & "', '" & sEntityCode & "', '" & Trim(validSQLStr(dtbl1.Rows(iCount).Item(0))) & "', " & _
							"'" & Trim(validSQLStr(dtbl1.Rows(iCount).Item(1))) & "')"
							FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
							' Sheet columns 2 and 3 (AccountCode and AccountDesc) are matched
							' against level-four accounts of the same group.
							If chkExisting.Checked = True Then
								sSQLStr = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "' AND " & _
								"      COA_Code = '" & validSQLStr(FMergeBusiness.clsExtended.IsDBStrNull(dtbl1.Rows(iCount).Item(2))) & "' AND " & _
								"      Description = '" & validSQLStr(FMergeBusiness.clsExtended.IsDBStrNull(dtbl1.Rows(iCount).Item(3))) & "'"

								lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
								With lDataSet
									If .Tables.Count > 0 Then
										Dim dtbl2 As DataTable
										dtbl2 = .Tables(0)
										If dtbl2.Rows.Count > 0 Then
											' The first matching level-four row supplies the code;
											' no match stores "0", which later checks treat as
											' unmapped.
											sFinCOACode = FMergeBusiness.clsExtended.IsDBNumberNothing(dtbl2.Rows(0).Item("Fin_COA_Code"))
										Else
											sFinCOACode = "0"
										End If
										dtbl2 = Nothing
									Else
										sFinCOACode = "0"
									End If
								End With
								' The row is located by source code and description, so a repeated
								' pair in the sheet is updated on every pass and ends with the
								' last lookup's value.
								sSQLStr = "UPDATE Trx_COAMapping SET Fin_COA_Code = '" & sFinCOACode & "' WHERE AccSource = '" & Trim(validSQLStr(dtbl1.Rows(iCount).Item(0))) & "' AND " & _
										  "      Description = '" & Trim(validSQLStr(dtbl1.Rows(iCount).Item(1))) & "'"
								FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
							End If
						Next
						'<Delete formula of group code when import, to update new formula>
						sSQLStr = "DELETE FROM M_COAFormula WHERE GroupCode = '" & sGroupCode & "' AND EntityCode = '" & sEntityCode & "'"
						FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
					End If
					dtbl1 = Nothing
				End If
			End With

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_SaveRecord = False : Exit Function
		End Try
	End Function

	''' <summary>
	''' Runs Movement_COAMapping with a mapping key of 0 and returns its result, or an empty DataSet
	''' if an EvaluateException occurs; other exceptions reach the caller.
	''' </summary>
	Private Function gf_ExecuteMapping(ByRef sGroupCode As Integer, ByRef sEntityCode As Integer, ByRef chkHide As CheckBox, ByRef Level3Map As Boolean) As DataSet
		Dim lDataset As New DataSet
		Try
			Dim sSPName As String
			Dim sGroupCodeParam, sEntityCodeParam, sFinCOAMapParam, bProcessMap, Level3MapParam As SqlClient.SqlParameter

			sSPName = "Movement_COAMapping"
			sGroupCodeParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 50)
			sEntityCodeParam = New SqlClient.SqlParameter("@EntityCode", SqlDbType.NVarChar, 50)
			sFinCOAMapParam = New SqlClient.SqlParameter("@FinCOAMap", SqlDbType.NVarChar, 50)
			bProcessMap = New SqlClient.SqlParameter("@bProcessUnMap", SqlDbType.Bit)
			Level3MapParam = New SqlClient.SqlParameter("@Level3Map", SqlDbType.Bit)

			sGroupCodeParam.Value = sGroupCode
			sEntityCodeParam.Value = sEntityCode
			sFinCOAMapParam.Value = 0
			' The hide checkbox is sent as @bProcessUnMap.
			bProcessMap.Value = chkHide.Checked
			Level3MapParam.Value = Level3Map

			lDataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, sGroupCodeParam, sEntityCodeParam, sFinCOAMapParam, bProcessMap, Level3MapParam)
		Catch ex As EvaluateException
			gclsError.gf_ErrorHandler(ex, True)
		End Try
		Return lDataset
	End Function

	''' <summary>
	''' Reads every Trx_COAMapping row, with no group or entity filter, joined to its level-four
	''' account and ordered by mapping key.
	''' </summary>
	Private Function gf_RetrieveMapping(ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef chkHide As CheckBox) As DataSet
		Dim lDataSet As New DataSet
		Dim sSQLStr As String
		Try
			sSQLStr = ""
			' The left join keeps rows with no level-four match, and ISNULL turns their code and
			' description into empty strings.
			If Not chkHide.Checked Then
				sSQLStr = "SELECT Fin_COA_Map AS FinCOAMap, AccSource, Trx_COAMapping.Description AS AccDescription, " & _
						  "Trx_COAMapping.Fin_COA_Code,        ISNULL(COA_Code,'') AS COA_Code, " & _
						  "ISNULL(M_COA_LevelFour.Description,'') AS Description FROM Trx_COAMapping WITH (NOLOCK) LEFT JOIN " & _
						  "M_COA_LevelFour WITH (NOLOCK) ON      Trx_COAMapping.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
						  "ORDER BY FIn_COA_Map"
			Else
				' Hiding keeps only rows whose Fin_COA_Code is null or 0, meaning rows still
				' unmapped.
				sSQLStr = "SELECT Fin_COA_Map AS FinCOAMap, AccSource, Trx_COAMapping.Description AS AccDescription, " & _
						  "Trx_COAMapping.Fin_COA_Code,        ISNULL(COA_Code,'') AS COA_Code, " & _
						  "ISNULL(M_COA_LevelFour.Description,'') AS Description FROM Trx_COAMapping WITH (NOLOCK) LEFT JOIN " & _
						  "M_COA_LevelFour WITH (NOLOCK) ON      Trx_COAMapping.Fin_COA_Code = M_COA_LevelFour.Fin_COA_Code " & _
						  "WHERE ISNULL(Trx_COAMapping.Fin_COA_Code,0) = 0 " & _
						  "ORDER BY FIn_COA_Map"
			End If
			lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
		Catch ex As EvaluateException
			gclsError.gf_ErrorHandler(ex, True)
		End Try
		Return lDataSet
	End Function

#End Region

#Region "Validation Functions"

	''' <summary>
	''' Returns True only when Trx_COAMapping holds at least one row of any group.
	''' </summary>
	Public Function gf_Validate(ByRef chkExisting As CheckBox) As Boolean
		Dim sSQLStr As String
		Dim lDataSet As DataSet
		Try
			gf_Validate = False
			sSQLStr = "SELECT * FROM Trx_COAMapping WITH (NOLOCK)"
			lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			With lDataSet
				If .Tables.Count > 0 Then
					Dim dtbl1 As DataTable
					dtbl1 = .Tables(0)
					If dtbl1.Rows.Count > 0 Then
						gf_Validate = True
					End If
					dtbl1 = Nothing
				End If
			End With
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_Validate = False
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Requires a non-zero group code on the stored rows and at least one mapped row, then restamps
	''' every row with the selected group when they differ.
	''' </summary>
	Public Function gf_SaveRecord(ByRef sGroupCode As String) As Boolean
		Dim iCount, iGroupCode As Integer
		Dim lDataSet As DataSet
		Dim sSQLStr As String
		Try
			gf_SaveRecord = True
			lDataSet = New DataSet
			iCount = 0
			'<To get current group code >
			sSQLStr = "SELECT TOP 1 GroupCode FROM Trx_COAMapping WITH (NOLOCK)"
			lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			With lDataSet
				If .Tables.Count > 0 Then
					Dim dtbl1 As DataTable
					dtbl1 = .Tables(0)
					If dtbl1.Rows.Count > 0 Then
						' The stored group code is read into an Integer, so it must be numeric; a
						' missing row or a code of 0 both lead to False.
						iCount = dtbl1.Rows(0).Item(0)
					End If
					dtbl1 = Nothing
				End If
			End With
			' TOP 1 without ORDER BY takes whichever row the server returns first, so all rows are
			' expected to share one group.
			If iCount = 0 Then gf_SaveRecord = False : Exit Function
			iGroupCode = iCount


			'<Have group code but not compare with user selection group code, if not equal to upudate>

			iCount = 0
			' Counts rows with a real level-four code: with 12 rows of which 0 are mapped the
			' method returns False.
			sSQLStr = "SELECT COUNT(*) FROM Trx_COAMapping WITH (NOLOCK) WHERE ISNULL(Fin_COA_Code,0) > 0"
			lDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			With lDataSet
				If .Tables.Count > 0 Then
					Dim dtbl1 As DataTable
					dtbl1 = .Tables(0)
					If dtbl1.Rows.Count > 0 Then
						iCount = dtbl1.Rows(0).Item(0)
					End If
					dtbl1 = Nothing
				End If
			End With
			If iCount = 0 Then gf_SaveRecord = False : Exit Function
			' For example, stored group 5 and selected "7" differ, so every row's GroupCode is set
			' to 7.
			If iGroupCode <> sGroupCode Then
				sSQLStr = "UPDATE Trx_COAMapping SET GroupCode = '" & sGroupCode & "'"
				FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			End If

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_SaveRecord = False
			Exit Function
		End Try
	End Function

    ''' <summary>
    ''' Only checks that an import file path was entered, flagging the import button when it is
    ''' empty.
    ''' </summary>
    Public Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef chkExisting As System.Windows.Forms.CheckBox, ByRef txtImportLocation As System.Windows.Forms.TextBox, ByRef btnImport As System.Windows.Forms.Button) As Boolean
        Try
            gf_Validate = True
            If txtImportLocation.Text = "" Then
                ErrorProvider.SetError(btnImport, gclsError.resourcesError.GetString("InvalidNoImportFileSelect"))
                gf_Validate = False : Exit Function
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
            Exit Function
        End Try
    End Function

#End Region

	''' <summary>
	''' Opens the level-four lookup for the code (column 4) or description (column 5) column; clicks
	''' elsewhere do nothing.
	''' </summary>
	Public Sub gf_DatagridLookupColumn(ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef intClickColumn As Integer, _
									   ByRef sGroupCode As String, ByRef sEntityCode As String, ByRef chkHide As CheckBox, ByRef chkLevelThreeMapping As CheckBox)
		Dim strSQLStr, strReturnField, strFilter As String
		Try
			strFilter = "" : strReturnField = ""
			Select Case intClickColumn
				Case 4, 5
					' The current row's column-0 Tag holds the mapping key set during the grid
					' fill; the two checkbox Booleans are concatenated as True or False text.
					strSQLStr = "EXEC Movement_COAMapping " & sGroupCode & ", " & sEntityCode & ", " & dgvMapping.CurrentRow.Cells(0).Tag & ", " & chkHide.Checked & "," & chkLevelThreeMapping.Checked
					' The lookup returns the "Code" field for column 4 and "Description" for
					' column 5.
					If intClickColumn = 4 Then strReturnField = "Code" Else strReturnField = "Description"
					dgvMapping.AddLookupData(dgvMapping.Columns(intClickColumn).Tag, FMergeBusiness.clsConnection.strConnection, strSQLStr, strFilter, strReturnField, "", "", "", True)
				Case Else
					Exit Sub
			End Select
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' After a lookup choice, the selected cell's Tag holds the chosen Fin_COA_Code; this fills
	''' hidden column 3 and the other lookup column from that account.
	''' </summary>
	Public Sub gf_GetChartOfAccDesc(ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef iColIndex As Integer)
		Dim lDataset As DataSet
		Try
			With dgvMapping
				' A blank Tag means nothing was chosen, so no work is done.
				If FMergeBusiness.clsExtended.IsDBStrNull(.SelectedCells(0).Tag) > "" Then
					Select Case iColIndex
						Case 4, 5
							lDataset = pclsCOA_LevelFour.gf_RetrieveRecord(.Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex).Tag, "All")
							'<including all columns is able to go through form validation>
							.Item(3, .SelectedCells(0).RowIndex).Tag = lDataset.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
							.Item(3, .SelectedCells(0).RowIndex).Value = lDataset.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
							' Picking a code fills the description in column 5; picking a
							' description fills the code in column 4.
							If iColIndex = 4 Then
								.Item(5, .SelectedCells(0).RowIndex).Tag = lDataset.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
								.Item(5, .SelectedCells(0).RowIndex).Value = lDataset.Tables(0).Rows(0).Item("Description").ToString
							Else
								.Item(4, .SelectedCells(0).RowIndex).Tag = lDataset.Tables(0).Rows(0).Item("Fin_COA_Code").ToString
								.Item(4, .SelectedCells(0).RowIndex).Value = lDataset.Tables(0).Rows(0).Item("COA_Code").ToString
							End If
						Case Else
							Exit Sub
					End Select
				End If
			End With
		Catch ex As Exception
			' On failure, for example when no level-four row is found, column 3 is cleared so the
			' row reads as unmapped.
			If dgvMapping.SelectedCells.Count > 0 Then
				dgvMapping.Item(3, dgvMapping.SelectedCells(0).RowIndex).Tag = ""
				dgvMapping.Item(3, dgvMapping.SelectedCells(0).RowIndex).Value = ""
			End If
			' A failed query was already reported by gf_RetrieveRecord, which then returns Nothing.
			If lDataset IsNot Nothing Then gclsError.gf_ErrorHandler(ex, True)
		End Try
	End Sub

	''' <summary>
	''' Writes one row's level-four code, located by its Fin_COA_Map key.
	''' </summary>
	Public Function gf_UpdateRecord(ByRef sFinCOAMap As String, ByRef sFinCOACode As String) As Boolean
		Dim sSQLStr As String
		Try
			gf_UpdateRecord = True
			sSQLStr = "UPDATE Trx_COAMapping SET Fin_COA_Code = '" & sFinCOACode & "' WHERE Fin_COA_Map = '" & sFinCOAMap & "'"
			FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_UpdateRecord = False
		End Try
	End Function

	''' <summary>
	''' Flags ErrorObject and returns False when no file exists at the path; a path FileInfo
	''' rejects, such as an empty string, also returns False through the Catch.
	''' </summary>
	Public Function gf_DetermineIfFileExists(ByVal sFileName As String, ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef ErrorObject As Object) As Boolean

		Try
			Dim oFileInfo As New System.IO.FileInfo(sFileName)

			gf_DetermineIfFileExists = True

			If Not oFileInfo.Exists Then
				ErrorProvider.SetError(ErrorObject, gclsError.resourcesError.GetString("FileNotExits"))
				gf_DetermineIfFileExists = False
			End If

		Catch ex As Exception
			gf_DetermineIfFileExists = False
			gclsError.gf_ErrorHandler(ex, True)
		End Try

	End Function

	''' <summary>
	''' Checks the imported table before anything is written: it must have rows, the expected header
	''' captions, and Code and Description within length limits.
	''' </summary>
	Private Function pf_ImportCOAExcelValidation(ByRef lExcelDataset As DataSet, ByRef chkExisting As CheckBox) As Boolean
		pf_ImportCOAExcelValidation = True
		Try
			Dim dtable1 As DataTable
			' Table 0 is the "ImportTable" filled by ExcelConnection.
			dtable1 = lExcelDataset.Tables(0)

			If dtable1.Rows.Count = 0 Then
				gclsError.gf_ErrorHandler("NoData", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
				pf_ImportCOAExcelValidation = False : Exit Function
			End If

			' Captions come from the sheet's header row because the connection uses HDR=YES.
			If dtable1.Columns(0).Caption <> "Code" Then
				gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
				pf_ImportCOAExcelValidation = False : Exit Function
			End If

			If dtable1.Columns(1).Caption <> "Description" Then
				gclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
				pf_ImportCOAExcelValidation = False : Exit Function
			End If

			' A missing third or fourth column raises an exception that the inner Catch blocks
			' report with the same message as a wrong caption.
			If chkExisting.Checked Then
				Try
					If dtable1.Columns(2).Caption <> "AccountCode" Then
						gclsError.gf_ErrorHandler("InvalidFileExisting", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
						pf_ImportCOAExcelValidation = False : Exit Function
					End If
				Catch
					gclsError.gf_ErrorHandler("InvalidFileExisting", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
					pf_ImportCOAExcelValidation = False : Exit Function
				End Try
				Try
					If dtable1.Columns(3).Caption <> "AccountDesc" Then
						gclsError.gf_ErrorHandler("InvalidFileExisting", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
						pf_ImportCOAExcelValidation = False : Exit Function
					End If
				Catch
					gclsError.gf_ErrorHandler("InvalidFileExisting", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
					pf_ImportCOAExcelValidation = False : Exit Function
				End Try
			End If

			Dim i As Integer
			For i = 0 To dtable1.Rows.Count - 1
				If FMergeBusiness.clsExtended.IsDBStrNull(dtable1.Rows(i).Item(0)).Length <= 0 Then
					' The reported row is i + 2 because the sheet's first row is the header and i
					' starts at 0: i = 0 is sheet row 2.
					gclsError.gf_ErrorHandler("Not allow to blank," & vbCrLf & "at row " & i + 2 & " in Code", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
					pf_ImportCOAExcelValidation = False : Exit Function
				End If
				If FMergeBusiness.clsExtended.IsDBStrNull(dtable1.Rows(i).Item(1)).Length <= 0 Then
					gclsError.gf_ErrorHandler("Not allow to blank," & vbCrLf & "at row " & i + 2 & "In Description", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
					pf_ImportCOAExcelValidation = False : Exit Function
				End If
				' Lengths are measured after trimming: a 21-character code is rejected, while 20
				' characters with surrounding spaces pass.
				If Trim(FMergeBusiness.clsExtended.IsDBStrNull(dtable1.Rows(i).Item(0))).Length > 20 Then
					gclsError.gf_ErrorHandler("Code is over 20 characters, at Row " & i + 2 & vbCrLf & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
					pf_ImportCOAExcelValidation = False : Exit Function
				End If
				If Trim(FMergeBusiness.clsExtended.IsDBStrNull(dtable1.Rows(i).Item(1))).Length > 75 Then
					gclsError.gf_ErrorHandler("Description is over 75 characters, at Row " & i + 2 & vbCrLf & "please truncate the number of character before import", MessageBoxButtons.OK, MessageBoxIcon.Error, True)
					pf_ImportCOAExcelValidation = False : Exit Function
				End If
			Next i
			dtable1 = Nothing
		Catch ex As Exception
			' Any other failure, such as the dataset having no tables, returns False without a
			' message.
			pf_ImportCOAExcelValidation = False
		End Try
	End Function

	''' <summary>
	''' Returns True only when the group and entity have at least one row with a non-zero
	''' Fin_COA_Code.
	''' </summary>
	Public Function gf_ValidateHide(ByRef sGroupCode As String, ByVal sEntity As String) As Boolean
		Try
			gf_ValidateHide = True

			Dim sSQLStr As String = "SELECT * FROM Trx_COAMapping WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "' AND EntityCode = '" & sEntity & "'"
			Dim lDataSet As DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
			With lDataSet
				If .Tables.Count > 0 Then
					Dim dtbl1 As DataTable
					dtbl1 = .Tables(0)
					If dtbl1.Rows.Count > 0 Then
						sSQLStr = "SELECT COUNT(*) FROM Trx_COAMapping WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "' AND EntityCode = '" & sEntity & "' AND ISNULL(Fin_COA_Code,0) = 0"
						Dim lDataSet2 As DataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)
						If lDataSet2.Tables.Count > 0 Then
							If lDataSet2.Tables(0).Rows.Count > 0 Then
								' For example, 10 rows with 10 unmapped return False, while 10
								' rows with 3 unmapped return True.
								If dtbl1.Rows.Count = CInt(lDataSet2.Tables(0).Rows(0).Item(0)) Then gf_ValidateHide = False
							End If
						End If
					Else
						gf_ValidateHide = False
					End If
					dtbl1 = Nothing
				Else
					gf_ValidateHide = False
				End If
			End With
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_ValidateHide = False
		End Try
	End Function

	''' <summary>
	''' Runs the upload checks in order: level-four accounts exist for the group, mapping rows
	''' exist, then mapping completeness; the first failure sets its message on the grid and stops.
	''' </summary>
	Public Function gf_ValidateUpload(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef lToolDataSet As DataSet, ByRef sGroupCode As String, ByRef sEntityCode As String, Optional ByRef blnProcessingPage As Boolean = False) As Boolean

		Try
			Dim lLevelFourDataSet As DataSet
			gf_ValidateUpload = True

			ErrorProvider.Clear()

			lLevelFourDataSet = New DataSet
			Dim sSQLStr As String = "SELECT * FROM M_COA_LevelFour WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "'"
			lLevelFourDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)

			' The private overload only fails on a missing or empty first table.
			If gf_ValidateUpload(ErrorProvider, dgvMapping, lLevelFourDataSet, blnProcessingPage) = False Then gf_ValidateUpload = False : Exit Function

			sSQLStr = "SELECT * FROM Trx_COAMapping WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "'"
			' lToolDataSet is passed ByRef, so the caller receives this group's mapping rows.
			lToolDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)

			If gf_ValidateUpload(ErrorProvider, dgvMapping, lToolDataSet, blnProcessingPage) = False Then gf_ValidateUpload = False : Exit Function

			' Selects the unmapped rows, meaning those whose Fin_COA_Code is null or 0, for this
			' group and entity.
			sSQLStr = "SELECT * FROM Trx_COAMapping WITH (NOLOCK) WHERE GroupCode = '" & sGroupCode & "' AND EntityCode = '" & sEntityCode & "' AND ISNULL(Fin_COA_Code,0) = 0"

			lLevelFourDataSet.Dispose()
			lLevelFourDataSet = FMergeBusiness.clsConnection.gf_ExecuteDataset(sSQLStr)

			If lLevelFourDataSet.Tables.Count > 0 Then
				Dim dtbl2 As DataTable
				dtbl2 = lLevelFourDataSet.Tables(0)

				' A normal upload fails on any unmapped row; the processing page fails only when
				' the unmapped count equals the group's total row count, for example 8 of 8.
				If blnProcessingPage = False Then
					If dtbl2.Rows.Count > 0 Then
						ErrorProvider.SetError(dgvMapping, gclsError.resourcesError.GetString("NoCompleteDataUpload"))
						gf_ValidateUpload = False : Exit Function
					End If
				Else
					If lToolDataSet.Tables.Count > 0 Then
						If dtbl2.Rows.Count = lToolDataSet.Tables(0).Rows.Count Then
							ErrorProvider.SetError(dgvMapping, gclsError.resourcesError.GetString("NoMapDataCont"))
							gf_ValidateUpload = False : Exit Function
						End If
					End If
				End If
				dtbl2 = Nothing
			End If

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_ValidateUpload = False
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Fails with "NoDataUpload", or "NoDataCont" on the processing page, when the dataset has no
	''' table or its first table has no rows.
	''' </summary>
	Private Function gf_ValidateUpload(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef ldataSet As DataSet, Optional ByRef blnProcessingPage As Boolean = False) As Boolean

		Try
			gf_ValidateUpload = True

			With ldataSet
				If .Tables.Count > 0 Then
					Dim dtblDataSummaryTable As DataTable
					dtblDataSummaryTable = .Tables(0)

					If dtblDataSummaryTable.Rows.Count = 0 Then

						If Not blnProcessingPage Then
							ErrorProvider.SetError(dgvMapping, gclsError.resourcesError.GetString("NoDataUpload"))
						Else
							ErrorProvider.SetError(dgvMapping, gclsError.resourcesError.GetString("NoDataCont"))
						End If
						gf_ValidateUpload = False : Exit Function
					End If

					dtblDataSummaryTable = Nothing
				Else
					If Not blnProcessingPage Then
						ErrorProvider.SetError(dgvMapping, gclsError.resourcesError.GetString("NoDataUpload"))
					Else
						ErrorProvider.SetError(dgvMapping, gclsError.resourcesError.GetString("NoDataCont"))
					End If
					gf_ValidateUpload = False : Exit Function
				End If
			End With

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			gf_ValidateUpload = False
			Exit Function
		End Try
	End Function


#End Region

	''' <summary>
	''' Passes the "ExportCOAMapTool" resource text to gf_RetrictMI and returns its result; any
	''' exception is ignored and leaves DialogResult.None.
	''' </summary>
	Public Function COAMapping() As DialogResult
		Dim sMenuInfo As String
		Try
			sMenuInfo = gclsError.resourcesError.GetString("ExportCOAMapTool")
			COAMapping = FMergeBusiness.clsData.gf_RetrictMI(sMenuInfo)
		Catch ex As Exception
		End Try
	End Function
	Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
		Try
			gf_ValidateBatchProcessUserSecurities = True
			' The True set above is overwritten by this check of whether the current user group
			' may run "COAMapTool".
			gf_ValidateBatchProcessUserSecurities = FMergeBusiness.clsData.gf_ValidateAllowProcessForm("COAMapTool", FMergeBusiness.clsData.UserGroupId)
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, False)
			gf_ValidateBatchProcessUserSecurities = False : Exit Function
		End Try
	End Function



End Class
