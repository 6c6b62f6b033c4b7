' Saves and reloads an import batch for a screen. A batch is a named set of ticked entity rows
' with a default directory and export and import options, keyed by GroupId, batch name and form
' name. gf_SaveRecord works inside one transaction: it deletes any batch of the same name, then
' inserts a main row and, using the code that row returns, one detail row per ticked entity.
' gf_RetrieveRecord reads the batch back through a select procedure and either only reports
' whether it exists or loads it into the lookups, text box and grid. gf_BuildExportDatatable
' builds an empty dataset of string-typed export tables.
Imports FMergeBusiness

Partial Public Class clsTrxAdvIntercoStockImportBatch
    Inherits clsData

    ''' <summary>
    ''' Saving replaces a batch rather than updating it: the old rows are deleted and new ones
    ''' inserted under the same transaction. Returns True after commit. Returns False after rollback
    ''' when an audit insert fails or any call throws.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef strBatchName As String, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sFormName As String, ByRef blnIsSubGroup As Boolean, ByRef cboExportOption As DrateTix.FMerge_LookUp, ByRef cboImportOption As DrateTix.FMerge_LookUp) As Boolean

        Try
            Dim sSql As String = ""
            Dim lngCount As Integer = 0
            Dim NewParam As SqlClient.SqlParameter
            Dim NewParam1 As SqlClient.SqlParameter
            Dim NewParam2 As SqlClient.SqlParameter
            Dim NewParam3 As SqlClient.SqlParameter
            Dim NewParam4 As SqlClient.SqlParameter
            Dim NewParam5 As SqlClient.SqlParameter
            Dim NewParam6 As SqlClient.SqlParameter
            Dim NewParam7 As SqlClient.SqlParameter

            ' These parameter objects are created once and reused. GroupCode, BatchName and
            ' FormName are sent to both the delete and the main insert, and their values are set
            ' before either call.
            NewParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            NewParam1 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            NewParam2 = New SqlClient.SqlParameter("@DefaultDirectory", SqlDbType.NVarChar, 255)
            NewParam3 = New SqlClient.SqlParameter("@LoginId", SqlDbType.Int)
            NewParam4 = New SqlClient.SqlParameter("@FormName", SqlDbType.NVarChar, 255)
            NewParam5 = New SqlClient.SqlParameter("@ExportOption", SqlDbType.Int)
            NewParam6 = New SqlClient.SqlParameter("@ImportOption", SqlDbType.Int)
            NewParam7 = New SqlClient.SqlParameter("@FinAdvIntercoStockDefaultReturnCode", SqlDbType.Int)

            sSql = "Finproc_Trx_AdvInterco_Stock_Import_DefaultDelete"
            ' Every call from here to gf_CommitTrans sits inside this transaction, so a failure in
            ' a later insert also undoes the delete.
            gf_BeginTrans()

            NewParam.Value = GroupId
            NewParam1.Value = strBatchName
            NewParam4.Value = sFormName

            ' A delete audit entry is written only when gf_RetrieveDeleteRecord finds an existing
            ' batch with this name. The delete procedure below runs in either case.
            If gf_RetrieveDeleteRecord(strBatchName, sFormName) = 1 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            ' Only the three key parameters go to the delete procedure.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, NewParam, NewParam1, NewParam4)

            lngCount = 0

            ' This loop only tests whether at least one row is ticked, so Exit For leaves lngCount
            ' at 0 or 1. With nothing ticked, the old batch is still deleted and the commit still
            ' returns True, which clears the batch.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        If .Rows(i).Cells("Select").Value = True Then
                            lngCount += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            If lngCount <> 0 Then
                If gf_AuditTrialInsert(sFormName, "", "", "", "", strBatchName, "", "", "", "", "", "", "", "", "Insert", True, "") = False Then
                    gf_RollbackTrans()
                    Return False
                End If

                sSql = "Finproc_Trx_AdvInterco_Stock_Import_Default_MainInsert"

                NewParam2.Value = Trim(txtLocation.Text)
                NewParam3.Value = LoginId
                ' For a sub-group the export option is fixed to "1" and cboExportOption is not
                ' read. Otherwise both options come from the lookups' ParameterID.
                If blnIsSubGroup Then
                    NewParam5.Value = "1"
                    NewParam6.Value = cboImportOption.Text("ParameterID")
                Else
                    NewParam5.Value = cboExportOption.Text("ParameterID")
                    NewParam6.Value = cboImportOption.Text("ParameterID")
                End If

                ' The main-insert procedure fills this output parameter with the new batch code.
                ' The detail inserts read it back afterwards, so the main insert must run first.
                NewParam7.Direction = ParameterDirection.Output
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, NewParam, NewParam1, NewParam2, NewParam3, NewParam4, NewParam5, NewParam6, NewParam7)

                Dim NewParamD1 As SqlClient.SqlParameter
                Dim NewParamD2 As SqlClient.SqlParameter
                Dim NewParamD3 As SqlClient.SqlParameter

                NewParamD1 = New SqlClient.SqlParameter("@FinAdvIntercoImportBatchCode", SqlDbType.Int)
                NewParamD2 = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                NewParamD3 = New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 255)

                sSql = "Finproc_Trx_AdvInterco_Stock_Import_Default_DetailInsert"

                ' Every detail row gets the same batch code. D2 and D3 are overwritten for each
                ' ticked row, and the same parameter objects are passed to each call.
                NewParamD1.Value = NewParam7.Value
                With dgvDetail
                    If .Rows.Count > 0 Then
                        For i As Integer = 0 To .Rows.Count - 1
                            If .Rows(i).Cells("Select").Value = True Then

                                NewParamD2.Value = .Rows(i).Cells("Fin_Entity_Main_Code").Value
                                ' The FileName cell goes through clsExtended.IsDBStrNull before it
                                ' is sent, so a database null in the grid is normalised first.
                                NewParamD3.Value = FMergeBusiness.clsExtended.IsDBStrNull(.Rows(i).Cells("FileName").Value)

                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSql, NewParamD1, NewParamD2, NewParamD3)
                            End If
                        Next
                    End If
                End With

            End If

            gf_CommitTrans()
            Return True

        Catch myException As Exception

            ' Rolling back here also undoes the delete and any rows inserted before the failure,
            ' so the previous batch survives a failed save.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(myException)
            Return False

        End Try
    End Function


    ''' <summary>
    ''' Returns 1 when at least one main row matches GroupId, the batch name and the form name, and
    ''' 0 otherwise. Any exception is swallowed and reported as 0, so gf_SaveRecord then skips the
    ''' delete audit but still runs the delete.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String, ByRef sFormName As String) As Integer

        Try
            Dim DsCheck As New DataSet
            Dim sSQL As String
            Dim lngCount As Integer
            Dim strBatchName As String
            Dim strFormName As String

            gf_RetrieveDeleteRecord = 0

            ' The values are pasted into the SQL text, so single quotes are doubled: a batch name
            ' O'Neil becomes O''Neil. A Nothing form name is left as is, and VB concatenation then
            ' turns it into an empty string in the WHERE clause.
            strBatchName = sBatchName.Replace("'", "''")
            strFormName = If(sFormName Is Nothing, sFormName, sFormName.Replace("'", "''"))

            sSQL = "SELECT COUNT(*) as NoOfBatch " _
                    & "FROM Trx_AdvInterco_Stock_Import_Default_Main WITH (NOLOCK) " _
                    & "WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & strBatchName & "' AND       FormName = '" & strFormName & "'"

            DsCheck = gf_ExecuteDataset(sSQL)

            With DsCheck
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' NoOfBatch is the COUNT(*) column of the query, so a result table
                            ' always has one row when the query succeeds.
                            lngCount = .Rows(0)("NoOfBatch")
                            If lngCount > 0 Then
                                gf_RetrieveDeleteRecord = 1
                            Else
                                gf_RetrieveDeleteRecord = 0
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception

            gf_RetrieveDeleteRecord = 0

        End Try
    End Function

    ''' <summary>
    ''' When bIsValidatedData is True, the method only reports whether the batch exists and touches
    ''' no control. Otherwise it returns True only when rows are found, and sets bBatchValidate True
    ''' when they are found or False when they are not.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef chkAll As CheckBox, ByRef sFormName As String, ByRef blnIsSubGroup As Boolean, ByRef cboExportOption As DrateTix.FMerge_LookUp, ByRef cboImportOption As DrateTix.FMerge_LookUp, Optional ByRef bBatchValidate As Boolean = False, Optional ByRef chkShowAll As CheckBox = Nothing, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Try
            Dim dsBatch As DataSet
            Dim dtBatch As DataTable
            Dim NewParamCB1 As SqlClient.SqlParameter
            Dim NewParamCB2 As SqlClient.SqlParameter
            Dim NewParamCB3 As SqlClient.SqlParameter
            Dim sSql As String
            Dim iExport As Integer
            Dim iImport As Integer
            Dim drBatch() As DataRow

            NewParamCB1 = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            NewParamCB2 = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            NewParamCB3 = New SqlClient.SqlParameter("@FormName", SqlDbType.NVarChar, 255)

            sSql = "Finproc_Trx_AdvInterco_Stock_Import_Default_Select"

            NewParamCB1.Value = GroupId
            NewParamCB2.Value = cboBatch.Text
            NewParamCB3.Value = sFormName

            dsBatch = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sSql, NewParamCB1, NewParamCB2, NewParamCB3)

            If bIsValidatedData Then
                With dsBatch
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            gf_RetrieveRecord = True
                        Else
                            gf_RetrieveRecord = False
                        End If
                    Else
                        gf_RetrieveRecord = False
                    End If
                End With
            Else

                With dsBatch
                    If .Tables.Count > 0 Then
                        If .Tables(0).Rows.Count > 0 Then
                            dtBatch = dsBatch.Tables(0)
                            ' Both "select all" check boxes are cleared before the loaded
                            ' selection is applied. chkShowAll is optional, so it is checked for
                            ' Nothing.
                            If Not chkShowAll Is Nothing Then chkShowAll.Checked = False
                            chkAll.Checked = False
                            bBatchValidate = True
                        Else
                            If bBatchValidate Then bBatchValidate = False
                        End If
                    Else
                        If bBatchValidate Then bBatchValidate = False
                    End If
                End With

                ' Loading needs the grid to be filled already, because batch rows are matched to
                ' existing grid rows by entity code. An empty grid gets no header or row values.
                With dgvDetail
                    If .Rows.Count > 0 Then
                        If dsBatch.Tables(0).Rows.Count > 0 Then
                            ' The batch name, directory and options are taken from the first
                            ' returned row only.
                            cboBatch.Text = dsBatch.Tables(0).Rows(0).Item("BatchName")
                            txtLocation.Text = clsExtended.IsDBStrNull(dsBatch.Tables(0).Rows(0).Item("DefaultDirectory"))
                            iExport = clsExtended.IsDBNumberNothing(Trim(dsBatch.Tables(0).Rows(0).Item("ExportOption")))
                            iImport = clsExtended.IsDBNumberNothing(Trim(dsBatch.Tables(0).Rows(0).Item("ImportOption")))
                            ' For sub-groups the export lookup is left unchanged, matching the
                            ' fixed "1" that gf_SaveRecord stores in that case.
                            If Not blnIsSubGroup Then cboExportOption.ReturnID(iExport, "ParameterID")
                            cboImportOption.ReturnID(iImport, "ParameterID")

                            For iCount As Integer = 0 To .Rows.Count - 1
                                ' The filter is built by concatenation. An entity code of 12 gives
                                ' "EntityCode=12", and the first match supplies the FileName. A
                                ' row with no match is cleared and unticked.
                                drBatch = dsBatch.Tables(0).Select("EntityCode=" & .Rows(iCount).Cells("Fin_Entity_Main_Code").Value & "")
                                If drBatch.Length > 0 Then
                                    .Rows(iCount).Cells("FileName").Value = clsExtended.IsDBStrNull(drBatch(0).Item("FileName"))
                                    .Rows(iCount).Cells("Select").Value = True
                                Else
                                    .Rows(iCount).Cells("FileName").Value = ""
                                    .Rows(iCount).Cells("Select").Value = False
                                End If
                            Next
                        End If
                    End If
                End With

                ' After loading, unticked rows are hidden, so the grid shows only the batch's
                ' entities. A later save reads the Select cells of all rows, hidden or not.
                If dsBatch.Tables(0).Rows.Count > 0 Then
                    For iCount As Integer = 0 To dgvDetail.RowCount - 1
                        If dgvDetail.Rows(iCount).Cells("Select").Value = False Then
                            dgvDetail.Rows(iCount).Visible = False
                        Else
                            dgvDetail.Rows(iCount).Visible = True
                        End If
                    Next
                    gf_RetrieveRecord = True
                End If
            End If

        Catch ex As Exception

            gclsError.gf_ErrorHandler(ex)
            gf_RetrieveRecord = False

        End Try

    End Function

    ''' <summary>
    ''' Builds five tables named Export2 to Export6, each with String-typed columns only. Any
    ''' exception is swallowed, which can leave the caller with a partly built dataset.
    ''' </summary>
    Private Sub gf_BuildExportDatatable(ByRef dsExport As DataSet)
        'Build the table structure in the dataset for the export
        Try
            Dim dtTable2 As DataTable
            Dim dtTable5 As DataTable
            Dim dtTable3 As DataTable
            Dim dtTable4 As DataTable
            Dim dtTable6 As DataTable

            ' The parameter is ByRef, so the caller's variable is pointed at this new dataset and
            ' loses whatever it held before.
            dsExport = New DataSet("DsExport")

            dtTable2 = dsExport.Tables.Add("Export2")
            dtTable3 = dsExport.Tables.Add("Export3")
            dtTable4 = dsExport.Tables.Add("Export4")
            dtTable5 = dsExport.Tables.Add("Export5")
            dtTable6 = dsExport.Tables.Add("Export6")

            ' Export2 and Export3 get the same ten columns in the same order.
            With dtTable2
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("Quantity", GetType(String))
                .Columns.Add("Price", GetType(String))
                .Columns.Add("Value", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
            End With


            With dtTable3
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("Quantity", GetType(String))
                .Columns.Add("Price", GetType(String))
                .Columns.Add("Value", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
            End With


            ' Export4 adds IsBuyer after DealingEntity and has InventoryAmt, ProfitMargin and
            ' UnrealProfit in place of Value.
            With dtTable4
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
                .Columns.Add("DealingEntity", GetType(String))
                .Columns.Add("IsBuyer", GetType(String))
                .Columns.Add("Quantity", GetType(String))
                .Columns.Add("Price", GetType(String))
                .Columns.Add("InventoryAmt", GetType(String))
                .Columns.Add("ProfitMargin", GetType(String))
                .Columns.Add("UnrealProfit", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))
                .Columns.Add("Rate", GetType(String))
            End With


            ' Export5 holds only a stock code and name pair, and Export6 pairs an entity and its
            ' reference with a currency code and name.
            With dtTable5
                .Columns.Add("StockCode", GetType(String))
                .Columns.Add("Stock", GetType(String))
            End With


            With dtTable6
                .Columns.Add("Entity", GetType(String))
                .Columns.Add("EntityReference", GetType(String))
                .Columns.Add("CurrencyCode", GetType(String))
                .Columns.Add("Currency", GetType(String))
            End With


        Catch ex As Exception

        End Try

    End Sub


End Class
