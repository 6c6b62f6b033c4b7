' Maintains export nature records for the current group. Each record is a main row holding a code,
' a description, a template and a conversion rule, plus detail rows of sub category, sub
' transaction and nature that are edited in a grid. The form-facing overloads load the summary
' grid and lookups, build the detail grid, run a chain of checks, and save or delete through
' stored procedures inside one transaction. Lookup controls carry internal IDs, which are read
' through Text("column") and set through ReturnID. Grid cells hold the ID in Tag and the display
' text in Value, and saving reads only the Tags.
Imports FMergeBusiness

Public Class clsMNTFSSubGrExportNature
    Inherits clsData

    ''' <summary>
    ''' The parameterless overrides have empty bodies, so they return the type's default (False or
    ''' Nothing); the overloads with arguments do the real work.
    ''' </summary>
    Public Overloads Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overloads Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overloads Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overloads Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Fills the summary grid with every record of the current group, configures both lookups with
    ''' their query parts and group filter, then rebuilds the detail grid through gf_Initializeform.
    ''' Errors go to the shared handler, and the function returns its default value.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, ByRef cboTemplate As DrateTix.FMerge_LookUp _
                                       , ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean


        Dim sSQL As String
        Dim dsData As DataSet

        Try

            ' The INNER JOIN to the setup main table leaves out records whose Fin_Notes_Code has
            ' no setup row. The LEFT JOIN keeps records without a conversion rule: a null code is
            ' compared as 0, and ConversionDesc is null when nothing matches.
            sSQL = "SELECT Fin_Notes_Export_Nature_Code, A.Code, A.Description, C.Description AS ConversionDesc, A.Fin_Notes_Code," & _
                   "        Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_SubGroupExport_Nature_Main A WITH (NOLOCK) INNER JOIN " & _
                   "M_NotesV2_Setup_Main B WITH (NOLOCK) ON " & _
                   "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                   "     LEFT JOIN M_Notes_Conversion C WITH (NOLOCK) ON ISNULL(A.Fin_Notes_Conversion_Code,0) = C.Fin_Notes_Conversion_Code" & _
                   " WHERE A.GroupCode = '" & clsData.GroupId & "' ORDER BY A.Code"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dgvSummary.dgvData
                .DataSource = dsData.Tables(0)
                .Refresh()

                ' The ID columns stay in the bound table and are only hidden from view; they must
                ' exist under exactly these names or the Columns lookup throws.
                .Columns("Fin_Notes_Export_Nature_Code").Visible = False

                .Columns("Fin_Notes_Code").Visible = False
                .Columns("Notes_Main_Code").Visible = False
                .Columns("ConversionDesc").HeaderText = "Conversion Rule Description"
                .Columns("Notes_Main_Description").HeaderText = "NTFS Template Description"
            End With


            ' The lookup receives the select, the where part and the order part separately, and
            ' ReturnValue names the column it displays; the ID column is read back later through
            ' Text("Fin_Notes_Conversion_Code").
            With cboNTFSConversion
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Conversion_Code, Code, Description FROM M_Notes_Conversion WITH (NOLOCK)"
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Code"
                .ReturnValue = "Description"
            End With

            With cboTemplate
                .ConnectionString = clsConnection.strConnection
                .SetQuerry = "SELECT Fin_Notes_Code, Notes_Main_Code, Notes_Main_Description FROM M_NotesV2_Setup_Main WITH (NOLOCK) "
                .WhereClause = "WHERE GroupCode = '" & clsData.GroupId & "'"
                .OrderBy = "ORDER BY Notes_Main_Code"
                .ReturnValue = "Notes_Main_Description"
            End With


            ' Without this call the detail grid keeps its previous columns and rows.
            gf_Initializeform(dgvDetails)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the detail grid from scratch with three columns in fixed positions 0, 1 and 2.
    ''' Their Names are the keys that validation, saving and retrieval use to find cells, and
    ''' gf_DatagridLookupColumn relies on positions 0 and 1. Each width is the header length times a
    ''' factor: for example "NTFS Sub Category" has 17 characters, giving 17 × 32 = 544 pixels.
    ''' </summary>
    Public Function gf_Initializeform(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            With dgvDetails
                ' Rows are cleared before columns, so the grid is empty when the new columns are
                ' inserted.
                .Rows.Clear()
                .Columns.Clear()

                'column Sub Category
                .Columns.Insert(0, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(0).HeaderText = "NTFS Sub Category"
                .Columns(0).Name = "Fin_Notes_SubCategory_Code"
                .Columns(0).Tag = "Fin_Notes_SubCategory_Code"
                .Columns(0).Width = Len(.Columns(0).HeaderText) * 32

                .Columns.Insert(1, New DrateTix.FMerge_DataGridViewEntry.LookupColumn)
                .Columns(1).HeaderText = "NTFS Sub Transaction"
                .Columns(1).Name = "Fin_Notes_SubTranx_Code"
                .Columns(1).Tag = "Fin_Notes_SubTranx_Code"
                ' 20 characters × 15 = 300 pixels; this column starts read-only and beige, and
                ' gf_RetrieveRecord unlocks it cell by cell for loaded rows.
                .Columns(1).Width = Len(.Columns(1).HeaderText) * 15
                .Columns(1).ReadOnly = True
                .Columns(1).DefaultCellStyle.BackColor = Color.Beige

                ' Nature is a plain, read-only text column; its cell Tag, which gf_SaveRecord
                ' sends as @Nature, is filled only by gf_RetrieveRecord.
                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "Nature"
                .Columns(2).Name = "Nature"
                .Columns(2).Tag = "ParameterID"
                .Columns(2).Width = Len(.Columns(2).HeaderText) * 19
                .Columns(2).ReadOnly = True
                .Columns(2).DefaultCellStyle.BackColor = Color.Beige
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Registers the lookup list for the clicked detail column. Column 0 lists the sub categories
    ''' linked to the chosen template within the current group. Column 1 lists the sub transactions
    ''' set up for that template and sub category. Any other column index matches no case and does
    ''' nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, _
                                       ByRef sFin_Notes_Code As String, ByRef sFin_Notes_SubCategory_Code As String)

        Dim dsData As DataSet = New DataSet
        Dim sSQL, sLookupValue, sExcludeLookupCode As String

        Try

            sExcludeLookupCode = ""

            Select Case iClickColumn
                Case 0
                    'Sub Description
                    sSQL = "SELECT C.Fin_Notes_SubCategory_Code, C.Code, C.Description FROM M_NotesV2_Setup_Main A WITH (NOLOCK) INNER JOIN " & _
                           "M_NotesV2_Setup_SubCategory B WITH (NOLOCK) ON " & _
                           "     A.Fin_Notes_Code = B.Fin_Notes_Code " & _
                           "     INNER JOIN M_Notes_SubCategory C WITH (NOLOCK) ON B.Fin_Notes_SubCategory_Code = C.Fin_Notes_SubCategory_Code "
                    ' The where part carries the group and template filters and also the ORDER BY,
                    ' because the lookup receives no separate order part here. Single quotes in
                    ' the template ID are doubled.
                    sExcludeLookupCode = "WHERE A.GroupCode = '" & clsData.GroupId & "' AND A.Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' ORDER BY C.Code"
                    sLookupValue = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQL, sExcludeLookupCode, sLookupValue, _
                              , "TortaLio", "W_NTFS_TemplateSetup", True)
                Case 1
                    'Sub Transaction
                    sSQL = ";WITH tmpSubTranx(Fin_Notes_SubTranx_Code, Code, Description) AS " & _
                           "    ( " & _
                           "         SELECT A.Fin_Notes_SubTranx_Code, B.Code, B.Description " & _
                           "        FROM M_NotesV2_Setup_CellType A WITH (NOLOCK) INNER JOIN M_Notes_SubTranx B WITH (NOLOCK) ON " & _
                           "             A.Fin_Notes_SubTranx_Code = B.Fin_Notes_SubTranx_Code " & _
                           "        WHERE Fin_Notes_Code = '" & Replace(sFin_Notes_Code, "'", "''") & "' AND " & _
                           "              Fin_Notes_SubCategory_Code = '" & Replace(sFin_Notes_SubCategory_Code, "'", "''") & "' " & _
                           "    ) "
                    sSQL = sSQL & " SELECT * FROM tmpSubTranx ORDER BY Code"
                    ' Both filters already sit inside the common table expression, so the where
                    ' part stays empty.
                    sExcludeLookupCode = ""
                    sLookupValue = "Description"
                    dgvDetails.AddLookupData(dgvDetails.Columns(iClickColumn).Tag, clsConnection.strConnection, sSQL, sExcludeLookupCode, sLookupValue, _
                              , "TortaLio", "W_NTFS_TemplateSetup", True)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a detail cell at (iCol, iRow). An empty cell has its Tag cleared and nothing else
    ''' changes. When the cell in column 0 still has a Tag, the sub transaction and nature cells of
    ''' that row are blanked, because they belong to the old sub category. Exceptions are caught and
    ''' ignored.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, ByRef iCol As Integer, ByRef iRow As Integer)

        Dim iCount As Integer
        Dim dsData As DataSet

        Try
            dsData = New DataSet

            With dgvDetails
                If clsExtended.IsDBStrNull(.Rows(iRow).Cells(iCol).Value) = "" Then
                    .Rows(iRow).Cells(iCol).Tag = ""
                    Exit Sub
                End If

                ' Any non-empty string compares greater than "", so this test means "the Tag has a
                ' value".
                If clsExtended.IsDBStrNull(.Rows(iRow).Cells(iCol).Tag) > "" Then
                    Select Case iCol
                        Case 0
                            'default chart of account type
                            For iCount = 1 To 2
                                .Item(iCount, iRow).Tag = ""
                                .Item(iCount, iRow).Value = ""
                            Next

                    End Select
                End If

            End With


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, which sets an error on the
    ''' offending control and returns False. The order is: required code and description, no space
    ''' in the code, no leading or trailing space in the description, both lookups chosen, unique
    ''' code, unique description, unique template and conversion pair, and finally the detail rows.
    ''' sFinCode is "" for a new record, so the uniqueness checks then compare against every record
    ''' of the group.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtNTAJournalRuleCode As DrateTix.FMerge_TextBox _
                                , ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp _
                                  , ByRef sFinCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sCode, sLastCharCode As String
        Dim iCount, iErrorCount As Integer


        Try

            gf_Validate = True
            ErrorProvider.Clear()

            If txtNTAJournalRuleCode.Text.Trim = "" Then
                ErrorProvider.SetError(txtNTAJournalRuleCode, clsError.resourcesError.GetString("InvalidCode"))
                Return False
            End If

            If txtDescription.Text.Trim = "" Then
                ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("InvalidRegionDescription"))
                Return False
            End If

            'Check Code contain space
            sCode = txtNTAJournalRuleCode.Text
            ' The untrimmed text is tested, so a code such as "A 1" or "A1 " is rejected.
            If sCode.Contains(" ") Then
                ErrorProvider.SetError(txtNTAJournalRuleCode, clsError.resourcesError.GetString("CodeWithSpace"))
                Return False
            End If

            'Check " " in begin and end
            If txtDescription.Text.Trim <> "" Then
                sLastCharCode = txtDescription.Text.Substring(0, 1)
                If sLastCharCode = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceInFrontDesc"))
                    Return False
                End If

                sLastCharCode = txtDescription.Text.Substring(txtDescription.Text.Length - 1, 1)
                If sLastCharCode = " " Then
                    ErrorProvider.SetError(txtDescription, clsError.resourcesError.GetString("SpaceAtBackDesc"))
                    Return False
                End If
            End If

            If cboNTFSConversion.Text.Trim = "" Then
                ErrorProvider.SetError(cboNTFSConversion, clsError.resourcesError.GetString("InvalidNTFSConversionRuleDesc"))
                Return False
            End If

            If cboTemplate.Text.Trim = "" Then
                ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("InvalidJournalTemplateCode"))
                Return False
            End If

            'NTA Journal Rule Code cannot be the same
            If gf_Validate(ErrorProvider, txtNTAJournalRuleCode, sFinCode, 0) = False Then
                Return False
            End If

            'NTA Journal Rule Description cannot be the same
            If gf_Validate(ErrorProvider, txtDescription, sFinCode, 1) = False Then
                Return False
            End If

            'check redundant template and master conversion
            If gf_Validate(ErrorProvider, cboTemplate, cboNTFSConversion, sFinCode) = False Then
                Return False
            End If

            ' Unlike the checks above, this loop visits every row and marks each failing cell
            ' before returning. A row with a sub category but no sub transaction is an error; a
            ' row without a sub category passes and is skipped by gf_SaveRecord.
            iErrorCount = 0
            With dgvDetails
                For iCount = 0 To .Rows.Count - 1
                    With .Rows(iCount)
                        If clsExtended.IsDBStrNull(.Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                            If clsExtended.IsDBStrNull(.Cells("Fin_Notes_SubTranx_Code").Tag) = "" Then
                                .Cells("Fin_Notes_SubTranx_Code").ErrorText = clsError.resourcesError.GetString("TrxNotesJournalTempSubTranx")
                                iErrorCount = iErrorCount + 1
                            End If
                        End If
                    End With
                Next
            End With
            If iErrorCount > 0 Then
                Return False
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns False when another record of the group already has this code (iType 0) or this
    ''' description (any other iType). When sFinCode is not "", the record with that ID is excluded,
    ''' so an edited record does not collide with itself. Single quotes are doubled, so "A'B" is
    ''' sent as 'A''B'. A query error is reported through gf_ErrorHandler(ex, False) and also
    ''' returns False.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtCodeOrDescription As DrateTix.FMerge_TextBox, ByRef sFinCode As String, ByRef iType As Integer) As Boolean
        Dim sSQL As String
        Dim dsData As DataSet
        Dim sText As String

        Try
            gf_Validate = True
            ErrorProvider.Clear()

            sText = txtCodeOrDescription.Text
            sText = sText.Replace("'", "''")

            sSQL = "SELECT * FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.intGroupId & "' AND "

            If iType = 0 Then
                sSQL = sSQL & "Code = '" & sText & "'"
            Else
                sSQL = sSQL & "Description = '" & sText & "'"
            End If

            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_Notes_Export_Nature_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                ' Any returned row means a duplicate; an empty result or no table leaves the
                ' result True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            If iType = 0 Then
                                ErrorProvider.SetError(txtCodeOrDescription, clsError.resourcesError.GetString("InvalidCodeUsed"))
                            Else
                                ErrorProvider.SetError(txtCodeOrDescription, clsError.resourcesError.GetString("InvalidDescriptionUsed"))
                            End If
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rejects a template and conversion rule pair that another record of the group already uses,
    ''' excluding the record being edited. The error is placed on both lookups, because neither one
    ''' alone is at fault.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, ByRef sFinCode As String) As Boolean


        Dim sSQL As String
        Dim dsData As DataSet

        Try

            gf_Validate = True
            ErrorProvider.Clear()
            sSQL = "SELECT * FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.intGroupId & "' AND Fin_Notes_Code = '" & Replace(cboTemplate.Text("Fin_Notes_Code"), "'", "''") _
                   & "' AND " & _
                      "      Fin_Notes_Conversion_Code = '" & Replace(cboNTFSConversion.Text("Fin_Notes_Conversion_Code"), "'", "''") & "'"


            If sFinCode <> "" Then
                sSQL = sSQL & " AND Fin_Notes_Export_Nature_Code <> '" & Replace(sFinCode, "'", "''") & "'"
            End If

            dsData = clsConnection.gf_ExecuteDataset(sSQL)
            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ErrorProvider.SetError(cboNTFSConversion, clsError.resourcesError.GetString("RedundantTemplateConversion"))
                            ErrorProvider.SetError(cboTemplate, clsError.resourcesError.GetString("RedundantTemplateConversion"))
                            Return False
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Saves the main row and its details in one transaction. A new record (sFinCode "") uses the
    ''' insert procedure and reads the new ID from an output parameter. An existing record first
    ''' runs gf_DeleteRecord inside this transaction and then uses the update procedure. In both
    ''' cases an audit row is written, the main procedure runs, and the detail rows are inserted
    ''' under the resulting ID before the commit. Any False or exception rolls back and returns
    ''' False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef txtNTAJournalRuleCode As DrateTix.FMerge_TextBox, _
                                  ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                  ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        Dim sSPName, sNewCode, sStatus, sOldCode, sCode As String
        Dim paraGroup As System.Data.SqlClient.SqlParameter
        Dim paraCode As System.Data.SqlClient.SqlParameter
        Dim paraDescription As System.Data.SqlClient.SqlParameter
        Dim paraFin_Notes_Code As System.Data.SqlClient.SqlParameter
        Dim paraLoginId As System.Data.SqlClient.SqlParameter
        Dim paraFin_Notes_Conversion_Code As System.Data.SqlClient.SqlParameter
        Dim paraFinNote_Export_Nature_Code As System.Data.SqlClient.SqlParameter

        Try

            gf_SaveRecord = True
            sStatus = ""
            sOldCode = ""
            sCode = ""
            paraGroup = New System.Data.SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            paraCode = New System.Data.SqlClient.SqlParameter("@Code", SqlDbType.NVarChar, 20)
            paraDescription = New System.Data.SqlClient.SqlParameter("@Description", SqlDbType.NVarChar, 100)
            paraFin_Notes_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paraLoginId = New System.Data.SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            paraFin_Notes_Conversion_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Conversion_Code", SqlDbType.Int)
            paraFinNote_Export_Nature_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Export_Nature_CodeReturn", SqlDbType.Int)

            clsConnection.gf_BeginTrans()

            If sFinCode = "" Then
                sSPName = "Finproc_M_NotesV2_SubGroupExport_Nature_MainInsert"
                ' The output parameter starts at 0 and holds the new ID once the insert procedure
                ' has run.
                paraFinNote_Export_Nature_Code.Direction = ParameterDirection.Output
                paraFinNote_Export_Nature_Code.Value = ""
                paraFinNote_Export_Nature_Code.Value = 0
                sStatus = "Insert"
            Else
                ' The stored code is read before anything changes. If it was "A1" and the box now
                ' holds "A2", the audit note becomes: Code has been change from "A1" to "A2".
                sCode = gf_RetrieveRecord(sFinCode)
                If sCode <> Trim(txtNTAJournalRuleCode.Text) Then
                    sOldCode = "Code has been change from " & Chr(34) & sCode & Chr(34) & " to " & Chr(34) & _
                                Trim(txtNTAJournalRuleCode.Text) & Chr(34)
                End If

                sSPName = "Finproc_M_NotesV2_SubGroupExport_Nature_MainUpdate"
                ' For an update, the output parameter object is replaced by a plain input
                ' parameter with a different name that carries the existing ID.
                paraFinNote_Export_Nature_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
                paraFinNote_Export_Nature_Code.Value = sFinCode

                ' With bAll False and bDelete False, gf_DeleteRecord opens no transaction, writes
                ' no audit row and does not commit, so its delete joins this transaction and is
                ' undone by any later rollback.
                If gf_DeleteRecord(sFinCode, 0, False, False, sFormName) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
                sStatus = "Update"
            End If

            paraGroup.Value = clsData.GroupId
            paraCode.Value = Trim(txtNTAJournalRuleCode.Text)
            paraDescription.Value = Trim(txtDescription.Text)
            ' These values are the internal IDs of the selected lookup rows, not their displayed
            ' text.
            paraFin_Notes_Code.Value = cboTemplate.Text("Fin_Notes_Code")
            paraLoginId.Value = clsData.intLoginId
            paraFin_Notes_Conversion_Code.Value = cboNTFSConversion.Text("Fin_Notes_Conversion_Code")

            ' The audit row is written before the main procedure, within the same transaction, so
            ' a failed save leaves no audit entry.
            If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", paraCode.Value, "", "", "", "", "", _
                        "", "", "", sOldCode, sStatus, True) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                          paraGroup, paraCode, paraDescription, paraFin_Notes_Code, paraLoginId, _
                                                          paraFin_Notes_Conversion_Code, paraFinNote_Export_Nature_Code)
            ' The output value is read only after the procedure has executed; an edit keeps its
            ' existing ID.
            If sFinCode = "" Then
                sNewCode = paraFinNote_Export_Nature_Code.Value
            Else
                sNewCode = sFinCode
            End If

            ' Detail rows are inserted only after the main row exists under sNewCode.
            If gf_SaveRecord(sNewCode, dgvDetail) = False Then
                clsConnection.gf_RollbackTrans()
                Return False
            End If

            clsConnection.gf_CommitTrans()

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            clsConnection.gf_RollbackTrans()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Inserts one detail row for each grid row whose sub category Tag is set, all under the record
    ''' ID in sFinCode. The four parameter objects are created once and given new values for each
    ''' row. An exception returns False so that the calling save rolls back its transaction.
    ''' </summary>
    Private Overloads Function gf_SaveRecord(ByRef sFinCode As String, ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Dim sSPName As String
        Dim para_Fin_Notes_Export_Nature_Code As System.Data.SqlClient.SqlParameter
        Dim para_Fin_Notes_SubCategory_Code As System.Data.SqlClient.SqlParameter
        Dim para_Fin_Notes_SubTranx_Code As System.Data.SqlClient.SqlParameter
        Dim para_Nature As System.Data.SqlClient.SqlParameter
        Dim iCount As Integer

        Try

            gf_SaveRecord = True
            sSPName = "Finproc_M_NotesV2_SubGroupExport_Nature_DetailInsert"
            para_Fin_Notes_Export_Nature_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
            para_Fin_Notes_SubCategory_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_SubCategory_Code", SqlDbType.Int)
            para_Fin_Notes_SubTranx_Code = New System.Data.SqlClient.SqlParameter("@Fin_Notes_SubTranx_Code", SqlDbType.Int)
            para_Nature = New System.Data.SqlClient.SqlParameter("@Nature", SqlDbType.NVarChar, 20)

            ' The record ID is the same for every row, so it is set once outside the loop.
            para_Fin_Notes_Export_Nature_Code.Value = sFinCode

            With dgvDetails
                For iCount = 0 To .Rows.Count - 1
                    'Save Export Detail
                    If clsExtended.IsDBStrNull(.Rows(iCount).Cells("Fin_Notes_SubCategory_Code").Tag) <> "" Then
                        para_Fin_Notes_SubCategory_Code.Value = clsExtended.IsDBStrNull(.Rows(iCount).Cells("Fin_Notes_SubCategory_Code").Tag)
                        para_Fin_Notes_SubTranx_Code.Value = clsExtended.IsDBStrNull(.Rows(iCount).Cells("Fin_Notes_SubTranx_Code").Tag)
                        ' The Tags are sent, not the displayed Values, so rows must carry IDs as
                        ' gf_RetrieveRecord or the lookups set them.
                        para_Nature.Value = clsExtended.IsDBStrNull(.Rows(iCount).Cells("Nature").Tag)
                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                                      para_Fin_Notes_Export_Nature_Code, para_Fin_Notes_SubCategory_Code, _
                                                                      para_Fin_Notes_SubTranx_Code, para_Nature)
                    End If
                Next
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Loads one record by ID into the form. The main row fills the text boxes, and ReturnID
    ''' selects each lookup by its ID. The detail procedure then fills the grid, with IDs in Tag and
    ''' display text in Value. Rows are written from index 0 after adding as many rows as were
    ''' returned, so the grid is expected to start empty, as gf_Initializeform leaves it.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, ByRef txtNTAJournalRuleCode As DrateTix.FMerge_TextBox, _
                                      ByRef txtDescription As DrateTix.FMerge_TextBox, ByRef cboTemplate As DrateTix.FMerge_LookUp, ByRef cboNTFSConversion As DrateTix.FMerge_LookUp, _
                                      ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Dim dsData As DataSet
        Dim sSPName As String
        Dim paraFinNotes As System.Data.SqlClient.SqlParameter
        Dim sSQL As String
        Dim iCount As Integer
        Dim drSelected As DataGridViewRow

        Try

            dsData = New DataSet

            ' Unlike the other queries, this one filters by ID only and not by group. When no row
            ' matches, the controls keep their current contents.
            sSQL = "SELECT * FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK) WHERE Fin_Notes_Export_Nature_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsData = clsConnection.gf_ExecuteDataset(sSQL)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                txtNTAJournalRuleCode.Text = Trim(clsExtended.IsDBStrNull(.Item("Code")))
                                txtDescription.Text = Trim(clsExtended.IsDBStrNull(.Item("Description")))
                                cboNTFSConversion.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Notes_Conversion_Code")), "Fin_Notes_Conversion_Code")
                                cboTemplate.ReturnID(clsExtended.IsDBStrNull(.Item("Fin_Notes_Code")), "Fin_Notes_Code")
                            End With
                        End If
                    End With
                End If
            End With

            sSPName = "Finproc_M_NotesV2_SubGroupExport_Nature_Detail_Retrieve"
            paraFinNotes = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
            paraFinNotes.Value = sFinCode

            ' The first result set is released before the variable is reused for the detail
            ' procedure.
            dsData.Dispose()
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSPName, paraFinNotes)

            With dsData
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Adds all the needed empty rows in one call, so the loop can address
                            ' them by index.
                            dgvDetails.Rows.Add(.Rows.Count)
                            For iCount = 0 To .Rows.Count - 1
                                drSelected = dgvDetails.Rows(iCount)
                                'SubCategory
                                drSelected.Cells("Fin_Notes_SubCategory_Code").Tag = .Rows(iCount)("Fin_Notes_SubCategory_Code")
                                drSelected.Cells("Fin_Notes_SubCategory_Code").Value = .Rows(iCount)("SubCat")
                                'SubTrx
                                drSelected.Cells("Fin_Notes_SubTranx_Code").Tag = .Rows(iCount)("Fin_Notes_SubTranx_Code")
                                drSelected.Cells("Fin_Notes_SubTranx_Code").Value = .Rows(iCount)("SubTranx")
                                ' Loaded rows already have a sub category, so their sub
                                ' transaction cell is unlocked and turned white, unlike the
                                ' read-only beige default of the column.
                                drSelected.Cells("Fin_Notes_SubTranx_Code").Style.BackColor = Color.White
                                drSelected.Cells("Fin_Notes_SubTranx_Code").ReadOnly = False

                                'Nature
                                drSelected.Cells("Nature").Tag = .Rows(iCount)("Nature")
                                drSelected.Cells("Nature").Value = .Rows(iCount)("Nature")
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the trimmed code for the ID within the current group. Returns "" when no row matches;
    ''' a failed query is passed on to the caller.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Dim dsData As DataSet
        Dim sSQL As String

        gf_RetrieveRecord = ""
        dsData = New DataSet
        sSQL = "SELECT Code FROM M_NotesV2_SubGroupExport_Nature_Main WITH (NOLOCK) WHERE GroupCode = '" & clsData.GroupId & "'" & _
                     " AND Fin_Notes_Export_Nature_Code = '" & Replace(sFinCode, "'", "''") & "'"
        dsData = clsConnection.gf_ExecuteDataset(sSQL)
        With dsData
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        gf_RetrieveRecord = Trim(.Rows(0)("Code"))
                    End If
                End With
            End If
        End With

    End Function

    ''' <summary>
    ''' Calls the delete procedure for one record, passing sFinNote and bAll through unchanged. With
    ''' bDelete True it owns the whole operation: it begins a transaction, writes a "Delete" audit
    ''' row with the record's code, runs the procedure and commits, and it rolls back on failure.
    ''' With bDelete False it only runs the procedure inside a transaction the caller already holds,
    ''' which is how gf_SaveRecord uses it. An empty sFinCode exits at once, and the function then
    ''' returns its default of False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef sFinNote As String, ByRef bAll As Boolean, ByRef bDelete As Boolean, ByRef sFormName As String) As Boolean
        Dim sSPName, sCode As String
        Dim paraFinNotes_Export As System.Data.SqlClient.SqlParameter
        Dim paraFinNotes As System.Data.SqlClient.SqlParameter
        Dim paraAll As System.Data.SqlClient.SqlParameter


        Try
            If sFinCode = "" Then
                Exit Function
            End If

            sCode = ""
            If bDelete = True Then
                clsConnection.gf_BeginTrans()
            End If

            sSPName = "Finproc_M_NotesV2_SubGroupExport_Nature_Delete"
            paraFinNotes_Export = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Export_Nature_Code", SqlDbType.Int)
            paraFinNotes = New System.Data.SqlClient.SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            paraAll = New System.Data.SqlClient.SqlParameter("@bAll", SqlDbType.Bit)
            paraFinNotes_Export.Value = sFinCode
            paraFinNotes.Value = sFinNote
            paraAll.Value = bAll

            If bDelete = True Then
                ' The code is read before the procedure runs, while the row still exists, so the
                ' audit entry can name it.
                sCode = gf_RetrieveRecord(sFinCode)

                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", sCode, "", "", "", "", "" _
                        , "", "", "", "", "Delete", True) = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If
            End If

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    paraFinNotes_Export, paraFinNotes, paraAll)
            If bDelete = True Then
                clsConnection.gf_CommitTrans()
            End If

            Return True

        Catch ex As Exception
            ' The rollback happens only when this method began the transaction; otherwise the
            ' caller handles the failure.
            If bDelete = True Then
                clsConnection.gf_RollbackTrans()
            End If

            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' With blnIsSave True, asks gf_ValidateAllowSaveForm whether the current user group may save
    ''' the "NTFSSetup" form. Otherwise it asks gf_ValidateAllowDeleteForm. In both branches the
    ''' value held in the local variable is written back to clsData.UserGroupId after the call.
    ''' Errors are passed to gf_ErrorHandler(ex, False) and return False.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean
        Dim sFormName, strUserGroup As String
        Try
            gf_ValidateUserSecurities = True

            If blnIsSave Then
                sFormName = "NTFSSetup"
                strUserGroup = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm(sFormName, strUserGroup)
                clsData.UserGroupId = strUserGroup
            Else
                strUserGroup = "NTFSSetup"
                sFormName = clsData.UserGroupId
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm(strUserGroup, sFormName)
                clsData.UserGroupId = sFormName
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            Return False
        End Try

    End Function

End Class
