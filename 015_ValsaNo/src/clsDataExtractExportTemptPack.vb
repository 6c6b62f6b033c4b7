' Maintains a template pack, which is a main record with a code and description plus a set of
' linked template setups, and drives the grids and text boxes of its form. Loading fills a summary
' grid of packs for the current group and pack type, rebuilds the setup grid from setups filtered
' by data source, and then sets row visibility. Opening a record fills the text boxes and ticks
' the setups already linked to it. Validation checks the text fields, checks uniqueness in the
' database, requires at least one ticked setup, rejects ticked setups that share a data format,
' and allows only one data source for pack type "15000". Saving runs inside one transaction: the
' audit entry, the main stored procedure and one detail insert per ticked setup. The column names
' created in gf_initializedgvSetup are the keys that every other method reads.
Imports FMergeBusiness

Public Class clsDataExtractExportTemptPack
	Inherits clsData

	Public Overrides Function gf_DeleteRecord() As Boolean

	End Function
	Public Overrides Function gf_IntializeForm() As Boolean

	End Function
	Public Overrides Function gf_RetrieveRecord() As DataSet

	End Function
	Public Overrides Function gf_SaveRecord() As Boolean

	End Function
	Public Overrides Function gf_Validate() As Boolean

	End Function

	''' <summary>
	''' Binds the summary grid to every pack of the current group with the given type, ordered by
	''' code, and then rebuilds the setup grid. Single quotes in the type are doubled so they stay
	''' inside the SQL literal. Exceptions are reported through the error handler with its second
	''' argument set to True.
	''' </summary>
	Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCode As String, ByRef chkShowAll As System.Windows.Forms.CheckBox, ByRef sTemptPackType As String, _
	  ByRef sDataSourceFilter As String) As Boolean
		Try

			Dim dsData As DataSet = New DataSet

			Dim sSQL As String = "SELECT Fin_DataExtractExport_TemptPack_Code, Code, Description FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND TemptPackType = '" & Replace(sTemptPackType, "'", "''") & "'" & _
			  "ORDER BY Code"

			dsData = clsConnection.gf_ExecuteDataset(sSQL)

			With dgvSummary.dgvData

				' Columns are cleared before binding so columns from an earlier call do not
				' remain, and auto sizing is switched off so widths stay fixed.
				.Columns.Clear()
				.AutoSize = False
				.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
				.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

				' Bind data grid view to dataset
				.DataSource = dsData.Tables(0)

				.Refresh()
				' Binding generates a column for each query field, so the key column exists here
				' and is hidden only after binding. Its value stays readable from the selected
				' row.
				.Columns.Item("Fin_DataExtractExport_TemptPack_Code").Visible = False
			End With

			gf_initializedgvSetup(dgvSetup, sFinCode, chkShowAll, sDataSourceFilter)

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
		End Try
	End Function

	' initialize grid
	Private Function gf_initializedgvSetup(ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCode As String, ByRef chkShowAll As System.Windows.Forms.CheckBox, _
	 ByRef sDataSourceFilter As String) As Boolean
		' Rebuilds the setup grid from nothing, fills it from the database and applies the
		' visibility rule, in that order. Any exception is rethrown to the public caller.
		Try
			Dim dsData As DataSet = New DataSet
			Dim dtData As DataTable

			Dim sSQL As String

			' The hidden columns carry the setup key and the raw DataSource and DataFormat ids,
			' which validation and save read back. The visible columns show their descriptions.
			With dgvSetup

				.Rows.Clear()
				.Columns.Clear()

				.Columns.Insert(0, New DataGridViewTextBoxColumn)
				.Columns.Item(0).HeaderText = "Fin_DataExtractExport_Tempt_Code"
				.Columns.Item(0).Name = "Fin_DataExtractExport_Tempt_Code"
				.Columns.Item(0).Visible = False

				.Columns.Insert(1, New DataGridViewTextBoxColumn)
				.Columns.Item(1).HeaderText = "Template Setup Code"
				.Columns.Item(1).Name = "Code"
				.Columns.Item(1).ReadOnly = True

				.Columns.Insert(2, New DataGridViewTextBoxColumn)
				.Columns.Item(2).HeaderText = "Template Setup Description"
				.Columns.Item(2).Name = "Description"
				.Columns.Item(2).ReadOnly = True

				.Columns.Insert(3, New DataGridViewTextBoxColumn)
				.Columns.Item(3).HeaderText = "DataSource"
				.Columns.Item(3).Name = "DataSource"
				.Columns.Item(3).Visible = False

				.Columns.Insert(4, New DataGridViewTextBoxColumn)
				.Columns.Item(4).HeaderText = "Data Source"
				.Columns.Item(4).Name = "DataSourceDesc"
				.Columns.Item(4).ReadOnly = True

				.Columns.Insert(5, New DataGridViewTextBoxColumn)
				.Columns.Item(5).HeaderText = "DataFormat"
				.Columns.Item(5).Name = "DataFormat"
				.Columns.Item(5).Visible = False

				.Columns.Insert(6, New DataGridViewTextBoxColumn)
				.Columns.Item(6).HeaderText = "Data Format"
				.Columns.Item(6).Name = "DataFormatDesc"
				.Columns.Item(6).ReadOnly = True

				' Only the Select column is left editable. Its value decides row visibility, the
				' validation checks and which detail rows are saved.
				.Columns.Insert(7, New DataGridViewCheckBoxColumn)
				.Columns.Item(7).HeaderText = "Select"
				.Columns.Item(7).Name = "Select"

				.Columns.Item("Code").Width = 65
				.Columns.Item("Description").Width = 195
				.Columns.Item("DataSourceDesc").Width = 120
				.Columns.Item("DataFormatDesc").Width = 300
				.Columns.Item("Select").Width = 50

				' With no new-row placeholder, Rows.Count equals the number of setups loaded, and
				' the loops elsewhere rely on that.
				.AllowUserToAddRows = False
				.RowHeadersVisible = False

			End With

			' Each setup is joined twice to the system parameter table, once for the data source
			' description and once for the data format description. A setup drops out when either
			' id has no parameter row of the expected type. sDataSourceFilter is inserted as it
			' stands inside IN (...), so it must already be a valid comma separated list.
			sSQL = "SELECT Fin_DataExtractExport_Tempt_Code, Code, A.Description, A.DataSource, B.Description AS DataSourceDesc, " & _
			  "       A.DataFormat, C.Description AS DataFormatDesc FROM M_DataExtractExport_TemptSetup_Consol A WITH (NOLOCK) INNER JOIN M_SystemParameter B WITH (NOLOCK) ON " & _
			  "     A.DataSource = B.ParameterID " & _
			  "     INNER JOIN M_SystemParameter C WITH (NOLOCK) ON A.DataFormat = C.ParameterID WHERE GroupCode = '" & clsData.GroupId & "' AND B.ParameterType = 'DataExtractExportSource' AND " & _
			  "      C.ParameterType = 'DataExtractExportDataFormat' AND DataSource IN (" & sDataSourceFilter & ") ORDER BY Code"

			dsData.Dispose()
			dsData = clsConnection.gf_ExecuteDataset(sSQL)

			With dsData
				If .Tables.Count > 0 Then
					dtData = .Tables(0)
					If dtData.Rows.Count > 0 Then
						' All rows are added in one call and then filled by index, so grid row i
						' matches table row i. Select cells are left as Nothing, which the later
						' checks treat as unticked.
						dgvSetup.Rows.Add(dtData.Rows.Count)
						For iRow As Integer = 0 To dtData.Rows.Count - 1
							dgvSetup.Rows(iRow).Cells("Fin_DataExtractExport_Tempt_Code").Value = dtData.Rows(iRow).Item("Fin_DataExtractExport_Tempt_Code")
							dgvSetup.Rows(iRow).Cells("Code").Value = dtData.Rows(iRow).Item("Code")
							dgvSetup.Rows(iRow).Cells("Description").Value = dtData.Rows(iRow).Item("Description")
							dgvSetup.Rows(iRow).Cells("DataSource").Value = dtData.Rows(iRow).Item("DataSource")
							dgvSetup.Rows(iRow).Cells("DataSourceDesc").Value = dtData.Rows(iRow).Item("DataSourceDesc")
							dgvSetup.Rows(iRow).Cells("DataFormat").Value = dtData.Rows(iRow).Item("DataFormat")
							dgvSetup.Rows(iRow).Cells("DataFormatDesc").Value = dtData.Rows(iRow).Item("DataFormatDesc")
						Next
					End If
					dtData = Nothing
				End If
			End With

			' Visibility is applied after filling because it depends on the Select values and on
			' whether a record is open.
			gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)


		Catch ex As Exception
			Throw
		End Try
	End Function

	''' <summary>
	''' Sets which setup rows are shown. With an empty sFinCode, which means a new pack, every row
	''' is shown. With a record open, every row is shown when Show All is checked, and otherwise
	''' only the ticked rows are. For example, an open pack with Show All unchecked and 2 of 5 rows
	''' ticked shows those 2 rows.
	''' </summary>
	Public Function gf_initializeSetup(ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef sFinCode As String, ByRef chkShowAll As System.Windows.Forms.CheckBox) As Boolean
		Try
			' Initialize Grid
			With dgvSetup
				If .Rows.Count > 0 Then
					For iRow As Integer = 0 To .Rows.Count - 1
						If sFinCode = "" Then
							If chkShowAll.Checked = True Then
								.Rows(iRow).Visible = True
							Else
								.Rows(iRow).Visible = True
							End If
						Else
							If chkShowAll.Checked = True Then
								.Rows(iRow).Visible = True
							Else
								If .Rows(iRow).Cells("Select").Value Then
									.Rows(iRow).Visible = True
								Else
									.Rows(iRow).Visible = False
								End If

							End If
						End If
					Next
				End If
			End With
		Catch ex As Exception
		End Try
	End Function

	''' <summary>
	''' Runs the checks in a fixed order and stops at the first failure, showing it on the
	''' ErrorProvider or, for the data source rule, in a message box. It returns True only when
	''' every check passes.
	''' </summary>
	Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef sTemptPackType As String) As Boolean
		Try
			Dim dtData, dtError, dtDataFormat As DataTable

			Dim iCount As Integer
			Dim sCode As String
			Dim sCheckSpace As String
			Dim iRow As Integer

			Dim drFind() As DataRow
			Dim drNew As DataRow
			Dim drDataFormat As DataRow
			Dim drData() As DataRow
			Dim iRowIndex As Integer

			Dim sErrMsg As String
			Dim iIndex As Integer

			' Clear all previous error messages from the error provider
			ErrorProvider.Clear()

			gf_Validate = True

			' BEGIN --- Perform field validations
			If txtCode.Text.Trim = "" Then
				ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("InvalidCode"))
				gf_Validate = False
				Exit Function
			End If
			If txtDesc.Text.Trim = "" Then
				ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("InvalidRegionDescription"))
				gf_Validate = False
				Exit Function
			End If

               ' A space anywhere in the code is rejected. The description may contain inner
               ' spaces but no leading or trailing ones.
               sCode = txtCode.Text
               If sCode.Contains(" ") Then
                   ErrorProvider.SetError(txtCode, clsError.resourcesError.GetString("CodeWithSpace"))
                   gf_Validate = False

                   Exit Function
               End If

               ' The empty description case has already exited above, so both Substring calls
               ' below have at least one character to read.
               If txtDesc.Text.Trim <> "" Then
				sCheckSpace = txtDesc.Text.Substring(0, 1)
				If sCheckSpace = " " Then
					ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceInFrontDesc"))
					gf_Validate = False
					Exit Function
				End If

				' Reads the last character. A description "Pack A " fails here with
				' SpaceAtBackDesc.
				sCheckSpace = txtDesc.Text.Substring(txtDesc.Text.Length - 1, 1)
				If sCheckSpace = " " Then
					ErrorProvider.SetError(txtDesc, clsError.resourcesError.GetString("SpaceAtBackDesc"))
					gf_Validate = False
					Exit Function
				End If
			End If

			' Database uniqueness check for the code (iType 0). The helper clears the
			' ErrorProvider itself, which loses nothing because any earlier error has already
			' caused an exit.
			If Not gf_Validate(ErrorProvider, txtCode, sFinCode, 0) Then
				gf_Validate = False
				Exit Function
			End If

			' The same uniqueness check for the description (iType 1).
			If Not gf_Validate(ErrorProvider, txtDesc, sFinCode, 1) Then
				gf_Validate = False
				Exit Function
			End If

			' Counts the ticked rows, hidden ones included. When none are ticked, the error is
			' attached to the whole grid.
			iCount = 0
			With dgvSetup
				If .Rows.Count > 0 Then
					For iRow = 0 To .Rows.Count - 1
						If .Rows(iRow).Cells("Select").Value = True Then
							iCount = iCount + 1
						End If
					Next
				End If
			End With
			If iCount = 0 Then
				ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("InvalidDataExtractExpTempSetup"))
				gf_Validate = False
				Exit Function
			End If

			iCount = 0

			' dtData collects the ticked rows together with their grid index, so errors can be
			' mapped back to grid cells. dtDataFormat receives one row each time a ticked row
			' repeats a data format already seen.
			dtData = New DataTable
			dtDataFormat = New DataTable
			With dtData
				.Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
				.Columns.Add("Code", GetType(String))
				.Columns.Add("Description", GetType(String))
				.Columns.Add("DataSource", GetType(String))
				.Columns.Add("DataSourceDesc", GetType(String))
				.Columns.Add("DataFormat", GetType(String))
				.Columns.Add("DataFormatDesc", GetType(String))
				.Columns.Add("RowIndex", GetType(String))
			End With
			With dtDataFormat
				.Columns.Add("DataFormat", GetType(String))
			End With


			With dgvSetup
				If .Rows.Count > 0 Then
					For iRowIndex = 0 To .Rows.Count - 1
						' Clears the error text left on every row by an earlier run before
						' checking again.
						.Rows(iRowIndex).Cells("DataFormatDesc").ErrorText = ""
						If .Rows(iRowIndex).Cells("Select").Value = True Then
							drNew = dtData.NewRow
							drNew("Fin_DataExtractExport_Tempt_Code") = .Rows(iRowIndex).Cells("Fin_DataExtractExport_Tempt_Code").Value
							drNew("Code") = .Rows(iRowIndex).Cells("Code").Value
							drNew("Description") = .Rows(iRowIndex).Cells("Description").Value
							drNew("DataSource") = .Rows(iRowIndex).Cells("DataSource").Value
							drNew("DataSourceDesc") = .Rows(iRowIndex).Cells("DataSourceDesc").Value
							drNew("DataFormat") = .Rows(iRowIndex).Cells("DataFormat").Value
							drNew("DataFormatDesc") = .Rows(iRowIndex).Cells("DataFormatDesc").Value
							drNew("RowIndex") = iRowIndex

							dtData.Rows.Add(drNew)

							' The current row is added before this Select, so Length > 1 means an
							' earlier ticked row has the same format. With three ticked rows of
							' format X, X is added to dtDataFormat twice, at the second and third
							' rows.
							drFind = dtData.Select("DataFormat = '" & .Rows(iRowIndex).Cells("DataFormat").Value & "'")

							If drFind.Length > 1 Then
								drDataFormat = dtDataFormat.NewRow
								drDataFormat.Item("DataFormat") = .Rows(iRowIndex).Cells("DataFormat").Value
								dtDataFormat.Rows.Add(drDataFormat)
							End If
						End If
					Next
				End If
			End With

			' <-- This code used to indicate the invalid records in Detail Grid
			iCount = dtDataFormat.Rows.Count
			' For each repeated format, lists the codes of all ticked rows that use it. For rows A
			' and C the message is "Duplicated data format: A, C", because Substring removes the
			' trailing ", ". At least two rows always match, so the Substring has text to cut. The
			' message is then placed on each of those rows' DataFormatDesc cell.
			If iCount <> 0 Then
				With dtDataFormat
					If .Rows.Count > 0 Then
						For i As Integer = 0 To .Rows.Count - 1
							sErrMsg = "Duplicated data format: "

							drData = dtData.Select("DataFormat = '" & .Rows(i).Item("DataFormat") & "'")
							If drData.Length > 0 Then
								For iLoop As Integer = 0 To drData.Length - 1
									sErrMsg = sErrMsg & drData(iLoop).Item("Code") & ", "
								Next
							End If

							sErrMsg = sErrMsg.Substring(0, sErrMsg.Length - 2)
							If drData.Length > 0 Then
								For iLoop As Integer = 0 To drData.Length - 1
									iIndex = drData(iLoop).Item("RowIndex")
									dgvSetup.Rows(iIndex).Cells("DataFormatDesc").ErrorText = sErrMsg
								Next
							End If

						Next
					End If
				End With
				ErrorProvider.SetError(dgvSetup, clsError.resourcesError.GetString("DuplicateDataExtractExpTempDataFormat"))
				gf_Validate = False
				Exit Function

			End If
			' --> End of coding

			Dim dvData As DataView = dtData.DefaultView
			' Takes the distinct DataSource values among the ticked rows. With type "15000", two
			' ticked rows from different sources give two values and fail the check.
			dtError = dvData.ToTable(True, "DataSource")

			If sTemptPackType = "15000" Then ' single data source
				With dtError
					If .Rows.Count > 1 Then
						gclsError.gf_ErrorHandler("SingleDataSourceOnly", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
						gf_Validate = False
						Exit Function
					End If
				End With
			End If

			Return gf_Validate

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, False)
		End Try
	End Function

	''' <summary>
	''' Looks for another main record in the group with the same code (iType 0) or description (any
	''' other value). When sFinCode is set, that record is excluded, so an edited pack may keep its
	''' own values. A match sets the matching error and returns False, and an exception also returns
	''' False.
	''' </summary>
	Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtObjext As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
		Try
			gf_Validate = True

			'Clear all previous error messages from the error provider
			ErrorProvider.Clear()

			Dim dsCheck As DataSet

			Dim sSQL, sCode As String
			sCode = txtObjext.Text
			'In order to capture special char ' during update record
			sCode = sCode.Replace("'", "''")

			sSQL = "SELECT * FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) " & _
			  "WHERE GroupCode = '" & clsData.intGroupId & "' "
			If iType = 0 Then
				sSQL = sSQL & " AND Code = '" & sCode & "' "
			Else
				sSQL = sSQL & " AND Description = '" & sCode & "' "
			End If
			If sFinCode <> "" Then
				sSQL = sSQL & "AND Fin_DataExtractExport_TemptPack_Code <> '" & Replace(sFinCode, "'", "''") & "'"
			End If

			dsCheck = clsConnection.gf_ExecuteDataset(sSQL)
			With dsCheck
				If .Tables.Count > 0 Then
					Dim dt As DataTable = .Tables(0)
					If dt.Rows.Count > 0 Then
						If iType = 0 Then
							ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidCodeUsed"))
						Else
							ErrorProvider.SetError(txtObjext, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
						End If

						gf_Validate = False
						Exit Function
					End If
					dt = Nothing
				End If
			End With

			Return gf_Validate

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, False)
			gf_Validate = False
		End Try
	End Function

	''' <summary>
	''' Opens a transaction before any write. Every failure path below rolls it back, and it is
	''' committed only after the main row and all detail rows are written.
	''' </summary>
	Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String, ByRef sTemptPackType As String) As Boolean
		Try
			Dim sStoredProc, sStatus, sValue, sErrMsg As String
			Dim sqlParam_GroupCode, sqlParam_Code, sqlParam_Description, sqlParam_TemptPackType, sqlParam_ReturnCode As SqlClient.SqlParameter

			sStatus = ""
			sErrMsg = ""
			sValue = ""

			sqlParam_GroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
			sqlParam_Code = New SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
			sqlParam_Description = New SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
			sqlParam_TemptPackType = New SqlClient.SqlParameter("@TemptPackType", SqlDbType.Int)
			sqlParam_ReturnCode = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPackReturnCode", SqlDbType.Int)

			clsConnection.gf_BeginTrans()


			' Insert path. The output parameter receives the new pack key from the stored
			' procedure, and that key is then passed to pf_SaveDetail.
			If sFinCode = "" Then
				sStoredProc = "Finproc_M_DataExtractExport_TemptPack_Consol_MainInsert"

				sqlParam_ReturnCode.Direction = ParameterDirection.Output
				sqlParam_ReturnCode.Value = ""

				sqlParam_ReturnCode.Value = 0

				sStatus = "Insert"
			Else

				' Reads the stored code before the update so that a rename can be written into the
				' audit message, for example from "P1" to "P2".
				sValue = gf_RetrieveRecord(sFinCode)

				If sValue <> Trim(txtCode.Text) Then
					sErrMsg = "Code has been change from """ & sValue & """ to """ & Trim(txtCode.Text) & """"
				End If
				sStoredProc = "Finproc_M_DataExtractExport_TemptPack_Consol_MainUpdate"
				' The last parameter is replaced by an input parameter holding the existing key.
				' pf_SaveDetail reads its Value after the call, so the same key is used for the
				' details.
				sqlParam_ReturnCode = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
				sqlParam_ReturnCode.Value = sFinCode

				' Deletes only the detail rows, because bAll is False, and does so inside this
				' transaction. They are inserted again from the grid below.
				If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
					clsConnection.gf_RollbackTrans()
					Exit Function
				End If

				sStatus = "Update"

			End If

			sqlParam_GroupCode.Value = GroupId
			sqlParam_Code.Value = Trim(txtCode.Text)
			sqlParam_Description.Value = Trim(txtDesc.Text)
			sqlParam_TemptPackType.Value = sTemptPackType

			' The audit entry is written in the same transaction, so a failure here leaves nothing
			' saved.
			If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sqlParam_Code.Value, "", "", "", "", "", "", "", "", sErrMsg, sStatus, True, "") Then
				clsConnection.gf_RollbackTrans()
				Exit Function
			End If

			' Main
			clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, _
			   New SqlClient.SqlParameter() {sqlParam_GroupCode, _
			   sqlParam_Code, _
			   sqlParam_Description, _
			   sqlParam_TemptPackType, _
			   sqlParam_ReturnCode})

			' Detail
			If Not pf_SaveDetail(sqlParam_ReturnCode.Value, dgvSetup) Then
				' Any detail insert failure undoes the main insert or update and the earlier
				' detail delete.
				clsConnection.gf_RollbackTrans()
				Exit Function
			End If

			clsConnection.gf_CommitTrans()

			Return True

		Catch ex As Exception
			clsConnection.gf_RollbackTrans()
			gclsError.gf_ErrorHandler(ex, True)
			Return False
		End Try
	End Function

	''' <summary>
	''' Inserts one detail row for each ticked grid row, hidden ones included, pairing the pack key
	''' with the setup key. The two parameter objects are reused on each call. It opens no
	''' transaction of its own and returns False on error so the caller can roll back.
	''' </summary>
	Private Function pf_SaveDetail(ByRef sFinCode As String, ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry) As Boolean
		Try
			Dim sStoredProc As String

			Dim sqlParam_DEEFinCode, sqlParam_DataFormatCode As SqlClient.SqlParameter

			pf_SaveDetail = True

			sStoredProc = "Finproc_M_DataExtractExport_TemptPack_Consol_DetailInsert"
			sqlParam_DEEFinCode = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
			sqlParam_DataFormatCode = New SqlClient.SqlParameter("@Fin_DataExtractExport_Tempt_Code", SqlDbType.Int)
			Dim dgvrowDetail As DataGridViewRow

			With dgvSetup
				If .Rows.Count > 0 Then
					For iRow As Integer = 0 To .Rows.Count - 1
						dgvrowDetail = .Rows(iRow)
						If CType(dgvrowDetail.Cells("Select").Value, Boolean) Then
							sqlParam_DEEFinCode.Value = sFinCode
							sqlParam_DataFormatCode.Value = dgvrowDetail.Cells("Fin_DataExtractExport_Tempt_Code").Value
							clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New System.Data.SqlClient.SqlParameter() {sqlParam_DEEFinCode, sqlParam_DataFormatCode})
						End If
						dgvrowDetail = Nothing
					Next
				End If
			End With

		Catch ex As Exception
			pf_SaveDetail = False
			gclsError.gf_ErrorHandler(ex, True)
		End Try
	End Function

	''' <summary>
	''' Returns the trimmed code of the pack with this key in the current group. It returns "" when
	''' no row is found or the query fails.
	''' </summary>
	Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
		Try
			gf_RetrieveRecord = ""

			Dim dsRecord As DataSet = New DataSet
			Dim sSQL As String
			sSQL = "SELECT Code FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "' AND Fin_DataExtractExport_TemptPack_Code = '" & Replace(sFinCode, "'", "''") & "'"
			dsRecord = clsConnection.gf_ExecuteDataset(sSQL)

			With dsRecord
				' Populate record
				If .Tables.Count > 0 Then
					Dim datatable As DataTable = .Tables(0)

					' Check if there is record returned
					If datatable.Rows.Count > 0 Then
						gf_RetrieveRecord = Trim(datatable.Rows(0).Item("Code"))
					End If
					datatable = Nothing
				End If
			End With

		Catch ex As Exception
			gf_RetrieveRecord = ""
		End Try
	End Function

	''' <summary>
	''' An empty key exits at once with the default result of False. When bAll is True, this method
	''' owns a transaction that removes the details, writes a Delete audit entry and removes the
	''' main row. When bAll is False, it removes only the details, inside the caller's transaction.
	''' </summary>
	Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
		Try
			Dim sStoredProc, sCode As String
			Dim sqlParam_GroupCode As SqlClient.SqlParameter

			sCode = ""

			If sFinCode = "" Then
				Exit Function
			End If

			If bAll = True Then
				clsConnection.gf_BeginTrans()
			End If

			sqlParam_GroupCode = New SqlClient.SqlParameter("@Fin_DataExtractExport_TemptPack_Code", SqlDbType.Int)
			sqlParam_GroupCode.Value = sFinCode

			sStoredProc = "Finproc_M_DataExtractExport_TemptPack_Consol_Detail_Delete"
			clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {sqlParam_GroupCode})

			If bAll = True Then
				' The code is read before the main row is deleted so the audit entry can record
				' it.
				sCode = gf_RetrieveRecord(sFinCode)
				If Not clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "", "", "", "", "", "Delete", True, "") Then
					clsConnection.gf_RollbackTrans()
					Exit Function
				End If

				sStoredProc = "Finproc_M_DataExtractExport_TemptPack_Consol_Main_Delete"
				clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, New SqlClient.SqlParameter() {sqlParam_GroupCode})
			End If

			If bAll = True Then
				clsConnection.gf_CommitTrans()
			End If

			gf_DeleteRecord = True
		Catch ex As Exception
			' Rolls back only when this method started the transaction, and leaves the caller's
			' transaction for the caller to end.
			If bAll = True Then
				clsConnection.gf_RollbackTrans()
			End If
			gclsError.gf_ErrorHandler(ex, True)
			gf_DeleteRecord = False
			Exit Function
		End Try
	End Function

	''' <summary>
	''' Fills the text boxes from the main row with this key. It then rebuilds the setup grid, ticks
	''' the setups linked in the detail table and applies visibility. It returns True on success and
	''' False after reporting an exception.
	''' </summary>
	Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtCode As DrateTix.FMerge_TextBox, ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef dgvSetup As DrateTix.FMerge_DataGridViewEntry, ByRef chkShowAll As System.Windows.Forms.CheckBox, _
	  ByRef sDataSourceFilter As String) As Boolean
		Try
			Dim dsData As DataSet = New DataSet

			Dim iCountRow As Integer = 0
			Dim sSQL As String
			sSQL = "SELECT * FROM M_DataExtractExport_TemptPack_Consol_Main WITH (NOLOCK) WHERE Fin_DataExtractExport_TemptPack_Code = '" & Replace(sFinCode, "'", "''") & "'"
			dsData = clsConnection.gf_ExecuteDataset(sSQL)

			With dsData
				' Populate record
				If .Tables.Count > 0 Then
					Dim dt As DataTable = .Tables(0)
					Dim dr As DataRow

					' Check if there is record returned
					If dt.Rows.Count > 0 Then
						dr = dt.Rows(0)
						txtCode.Text = Trim(clsExtended.IsDBStrNull(dr("Code")))
						txtDesc.Text = Trim(clsExtended.IsDBStrNull(dr("Description")))

						dr = Nothing
					End If
					dt = Nothing
				End If
			End With

			' Initialize get the Data Format
			gf_initializedgvSetup(dgvSetup, sFinCode, chkShowAll, sDataSourceFilter)

			' Linked setups are read only after the grid is rebuilt, because the rebuild clears
			' all rows and their ticks.
			sSQL = "SELECT Fin_DataExtractExport_Tempt_Code FROM M_DataExtractExport_TemptPack_Consol_Detail WITH (NOLOCK) WHERE Fin_DataExtractExport_TemptPack_Code = '" & Replace(sFinCode, "'", "''") & "'"
			dsData.Dispose()
			dsData = clsConnection.gf_NewExecuteDataset(sSQL)
			Dim drs() As DataRow

			With dgvSetup
				If .Rows.Count > 0 Then
					For iRow As Integer = 0 To .Rows.Count - 1
						If dsData.Tables.Count > 0 Then
							If dsData.Tables(0).Rows.Count > 0 Then
								' Matches each grid row to the detail rows by setup key. When the
								' pack has no detail rows, the Select cells stay Nothing and
								' therefore unticked.
								drs = dsData.Tables(0).Select("Fin_DataExtractExport_Tempt_Code = '" & .Rows(iRow).Cells("Fin_DataExtractExport_Tempt_Code").Value & "'")

								If drs.Length > 0 Then
									.Rows(iRow).Cells("Select").Value = True
								Else
									.Rows(iRow).Cells("Select").Value = False
								End If

							End If
						End If
					Next
				End If
			End With

			' With a record open and Show All unchecked, only the setups linked to the pack remain
			' visible.
			gf_initializeSetup(dgvSetup, sFinCode, chkShowAll)

			Return True
		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, True)
			Return False
		End Try
	End Function
	''' <summary>
	''' Checks the user group's save right when blnIsSave is True and its delete right otherwise,
	''' for form "DataExtractExpSetup", and returns that result. An exception returns False.
	''' </summary>
	Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
		Try
			gf_ValidateUserSecurities = True
			If blnIsSave Then
				Return gf_ValidateAllowSaveForm("DataExtractExpSetup", clsData.UserGroupId)
			Else
				Return gf_ValidateAllowDeleteForm("DataExtractExpSetup", clsData.UserGroupId)
			End If
			Exit Function

		Catch ex As Exception
			gclsError.gf_ErrorHandler(ex, False)
			gf_ValidateUserSecurities = False
			Exit Function
		End Try
	End Function
End Class
