' Saves and reloads the converter defaults for one batch, keyed by group, batch name and form
' name, moving values between form controls, a detail grid and stored procedures. A save runs
' inside one transaction. It first clears the batch's stored rows. It then writes one header row
' and one detail row for each ticked grid entity, linking them through the key the header insert
' returns. Retrieval reads the same data back into the controls and grid, and hides unticked rows
' when a record exists. gf_RetrieveDeleteRecord is the existence check the save uses to decide
' whether to log a delete audit. The lookup routine builds the query behind the grid's
' rounding-difference column.
Option Explicit On 

Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConnection
Imports RalviRel.clsConstant
Imports DrateTix
Imports System.Math
Imports RalviRel.clsDataProvider
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Class clsTrxTBRawDataConveter
    Inherits FMergeBusiness.clsData

#Region "Save Record"

    ''' <summary>
    ''' INSERT ADVANCE TB INFO
    ''' </summary>
    Public Function gf_SaveRecordDefault(ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtExportLocation As DrateTix.FMerge_TextBox,
                          ByRef chkSameAsImport As System.Windows.Forms.CheckBox, ByRef txtStartRow As DrateTix.FMerge_NumberBox, ByRef txtAccCode As DrateTix.FMerge_TextBox,
                          ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef txtDr As DrateTix.FMerge_TextBox, ByRef txtCr As DrateTix.FMerge_TextBox,
                          ByRef txtPrefix As DrateTix.FMerge_TextBox, ByRef chkExcludeZeroAmtNotRE As System.Windows.Forms.CheckBox, ByRef chkDoNotExport As System.Windows.Forms.CheckBox,
                    ByRef txtMinThres As DrateTix.FMerge_NumberBox, ByRef txtMaxThres As DrateTix.FMerge_NumberBox, ByRef sFormName As String, ByRef chkUseTBFormatProfile As System.Windows.Forms.CheckBox) As Boolean

        ' Group, batch name and form name are shared by the delete call and the main insert, so
        ' they are filled once before either runs; the other header parameters are filled only
        ' when an insert will happen.
        Dim sprmGroupCode As SqlClient.SqlParameter
        Dim sprmBatchName As SqlClient.SqlParameter
        Dim sprmImportDirectory As SqlClient.SqlParameter
        Dim sprmExportDirectory As SqlClient.SqlParameter
        Dim sprmSameImportDir As SqlClient.SqlParameter
        Dim sprmStartRow As SqlClient.SqlParameter
        Dim sprmAccountCode As SqlClient.SqlParameter
        Dim sprmAccDefaultDescription As SqlClient.SqlParameter
        Dim sprmDebit As SqlClient.SqlParameter
        Dim sprmCredit As SqlClient.SqlParameter
        Dim sprmPrefix As SqlClient.SqlParameter
        Dim sprmFormname As SqlClient.SqlParameter
        Dim sprmblnDoNotExport As SqlClient.SqlParameter
        Dim sprmRemoveAccZeroAmt As SqlClient.SqlParameter
        Dim sprmMinThres As SqlClient.SqlParameter
        Dim sprmMaxThres As SqlClient.SqlParameter
        Dim sprmUserTBFormatProfile As SqlClient.SqlParameter
        ' Output parameter that receives the header key from the main insert; that key is later
        ' copied into every detail row's convert code.
        Dim sprmReturnCode As SqlClient.SqlParameter
        Dim sStoredProc As String
        Dim I As Integer
        ' Used only as a flag: the scan below stops at the first ticked row, so it ends as 0 or 1.
        Dim iTotalSelectedRaw As Integer
        'Detail
        Dim sprmEntityCode As SqlClient.SqlParameter
        ' The detail parameters are created only inside the insert branch, once at least one row
        ' is ticked.
        Dim sprmFileName As SqlClient.SqlParameter
        Dim sprmConvertCode As SqlClient.SqlParameter
        Dim sprmRoudingDiffCode As SqlClient.SqlParameter

        ' Everything after the transaction starts shares one catch, so a failing detail insert
        ' also undoes the delete and the header insert.
        Try
            'SAVE MODE
            'For Main table
            sprmGroupCode = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            sprmBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 250)
            sprmImportDirectory = New SqlClient.SqlParameter("@ImportDirectory", SqlDbType.NVarChar, 350)
            sprmExportDirectory = New SqlClient.SqlParameter("@ExportDirectory", SqlDbType.NVarChar, 350)
            sprmSameImportDir = New SqlClient.SqlParameter("@SameImportDir", SqlDbType.Bit)
            sprmStartRow = New SqlClient.SqlParameter("@StartRow", SqlDbType.Int)
            sprmAccountCode = New SqlClient.SqlParameter("@AccountCode", SqlDbType.NVarChar, 50)
            sprmAccDefaultDescription = New SqlClient.SqlParameter("@AccDefaultDescription", SqlDbType.NVarChar, 50)
            sprmDebit = New SqlClient.SqlParameter("@Debit", SqlDbType.NVarChar, 50)
            sprmCredit = New SqlClient.SqlParameter("@Credit", SqlDbType.NVarChar, 50)
            sprmPrefix = New SqlClient.SqlParameter("@Prefix", SqlDbType.NVarChar, 20)
            sprmFormname = New SqlClient.SqlParameter("@formName", SqlDbType.NVarChar, 100)
            sprmblnDoNotExport = New SqlClient.SqlParameter("@blnDoNotExport", SqlDbType.Bit)
            sprmRemoveAccZeroAmt = New SqlClient.SqlParameter("@RemoveAccZeroAmt", SqlDbType.Bit)
            sprmMinThres = New SqlClient.SqlParameter("@MinThres", SqlDbType.Decimal)
            sprmMaxThres = New SqlClient.SqlParameter("@MaxThres", SqlDbType.Decimal)
            sprmUserTBFormatProfile = New SqlClient.SqlParameter("@UserTBFormatProfile", SqlDbType.Bit)
            sprmReturnCode = New SqlClient.SqlParameter("@Fin_TBRawData_Converter_ReturnCode", SqlDbType.Int)

            ' The delete runs on every save, whether or not the batch exists, so a save replaces
            ' the stored header and details rather than merging with them.
            sStoredProc = "Finproc_Trx_TBRawData_Converter_Delete"

            ' Start transaction
            gf_BeginTrans()

            ' GroupId comes from the inherited data class and scopes every statement in this save
            ' to the current group.
            sprmGroupCode.Value = GroupId
            sprmBatchName.Value = cboBatch.Text
            sprmFormname.Value = sFormName

            ' A delete audit entry is written only when a header row for this batch and form
            ' already exists, so a first save logs only the insert; if the audit write fails, the
            ' transaction is rolled back before anything is deleted.
            If gf_RetrieveDeleteRecord(cboBatch.Text, sFormName) = BusinessStatus.Ok Then
                ' Start to record audit trails for updating record
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Delete", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If
            End If

            'Delete
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, sprmGroupCode, sprmBatchName, sprmFormname)

            'Insert

            'To check if details info have been selected. if yes, only proceed to insert main table
            iTotalSelectedRaw = 0
            ' When no row is ticked, nothing is inserted after the delete, yet the transaction
            ' still commits, so saving with an empty selection leaves the batch with no stored
            ' defaults.
            With dgvDetail
                If .Rows.Count > 0 Then
                    For I = 0 To .Rows.Count - 1
                        If .Rows(I).Cells("Select").Value = True Then
                            'at least one entity have been selected.
                            iTotalSelectedRaw += 1
                            Exit For
                        End If
                    Next
                End If
            End With

            ' The insert audit entry is logged before the header is written, and its failure
            ' aborts the whole save.
            If iTotalSelectedRaw <> 0 Then
                If Not gf_AuditTrialInsert(sFormName, "", "", "", "", cboBatch.Text, "", "", "", "", "", "", "", "", "Insert", True, "") Then
                    gf_RollbackTrans()
                    Return False
                End If

                sStoredProc = "Finproc_Trx_TBRawData_Converter_MainInsert"

                ' Only the two directories are trimmed; the other text boxes are sent exactly as
                ' typed.
                sprmImportDirectory.Value = Trim(txtImportLocation.Text)
                sprmExportDirectory.Value = Trim(txtExportLocation.Text)
                sprmSameImportDir.Value = chkSameAsImport.Checked
                ' The start row text goes into an Int parameter, so non-numeric text fails at
                ' execution and falls into the catch, which rolls the save back.
                sprmStartRow.Value = txtStartRow.Text
                sprmAccountCode.Value = txtAccCode.Text
                sprmAccDefaultDescription.Value = txtDesc.Text
                sprmDebit.Value = txtDr.Text
                sprmCredit.Value = txtCr.Text
                sprmPrefix.Value = txtPrefix.Text
                sprmblnDoNotExport.Value = chkDoNotExport.Checked
                sprmRemoveAccZeroAmt.Value = chkExcludeZeroAmtNotRE.Checked
                ' The thresholds pass through IsDBNumberNull rather than going in as raw text,
                ' because the parameters are Decimal.
                sprmMinThres.Value = IsDBNumberNull(txtMinThres.Text)
                sprmMaxThres.Value = IsDBNumberNull(txtMaxThres.Text)
                sprmUserTBFormatProfile.Value = chkUseTBFormatProfile.Checked
                sprmReturnCode.Direction = ParameterDirection.Output

                ' After this call, sprmReturnCode.Value holds the key the procedure returned for
                ' the new header.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, sprmGroupCode, sprmBatchName _
                                                                                            , sprmImportDirectory, sprmExportDirectory _
                                                                                            , sprmSameImportDir, sprmStartRow, sprmAccountCode, sprmAccDefaultDescription _
                                                                                            , sprmDebit, sprmCredit, sprmPrefix, sprmFormname, sprmblnDoNotExport, sprmRemoveAccZeroAmt, sprmMinThres, sprmMaxThres, sprmUserTBFormatProfile _
                                                                                            , sprmReturnCode)

                sprmConvertCode = New SqlClient.SqlParameter("@Fin_TBRawData_Convert_Code", SqlDbType.Int)
                sprmEntityCode = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
                sprmFileName = New SqlClient.SqlParameter("@FileName", SqlDbType.NVarChar, 350)
                sprmRoudingDiffCode = New SqlClient.SqlParameter("@RoundingDiffCode", SqlDbType.NVarChar)
                sStoredProc = "Finproc_Trx_TBRawData_Converter_DetailInsert"

                ' Every detail row is tied to the header just inserted through this key.
                sprmConvertCode.Value = sprmReturnCode.Value

                With dgvDetail
                    'Insert detail
                    If .Rows.Count > 0 Then
                        For I = 0 To .Rows.Count - 1
                            If .Rows(I).Cells("Select").Value = True Then

                                ' The entity code and file name are read from the grid columns
                                ' that gf_RetrieveRecord fills when it loads a batch.
                                sprmEntityCode.Value = .Rows(I).Cells("Fin_Entity_Main_Code").Value
                                sprmFileName.Value = .Rows(I).Cells("FileName").Value
                                ' The RoundDiffCode cell shows a description in Value and keeps
                                ' the stored code in Tag. If the visible value is blank, an empty
                                ' code is sent even when Tag still holds an old one; otherwise Tag
                                ' is sent. For example, Value "Rounding" with Tag "R01" sends
                                ' "R01".
                                If clsExtended.IsDBStrNull(dgvDetail.Rows(I).Cells("RoundDiffCode").Value) = "" Then sprmRoudingDiffCode.Value = "" Else sprmRoudingDiffCode.Value = clsExtended.IsDBStrNull(dgvDetail.Rows(I).Cells("RoundDiffCode").Tag)
                                ' The same parameter objects are reused for every row, and their
                                ' values are overwritten before each call.
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProc, sprmConvertCode, sprmEntityCode, sprmFileName, sprmRoudingDiffCode)

                            End If
                        Next
                    End If
                End With
            End If

            ' The commit is reached only after the delete, both audit writes and every detail
            ' insert have succeeded.
            gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' The rollback comes before the error handler, so no partial save stays open while the
            ' error is shown.
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Populate Record"

    ''' <summary>
    ''' RETRIEVE RECORD BASED ON SELECTED BATCHNAME
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef cboBatch As DrateTix.FMerge_LookUp, ByRef sformName As String, ByRef chkAll As System.Windows.Forms.CheckBox, ByRef dgvDetail As DrateTix.FMerge_DataGridViewEntry, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtExportLocation As DrateTix.FMerge_TextBox,
                                      ByRef chkSameAsImport As System.Windows.Forms.CheckBox, ByRef btnBrowseExport As System.Windows.Forms.Button, ByRef txtStartRow As DrateTix.FMerge_NumberBox, ByRef txtAccCode As DrateTix.FMerge_TextBox,
                                      ByRef txtDesc As DrateTix.FMerge_TextBox, ByRef txtDr As DrateTix.FMerge_TextBox, ByRef txtCr As DrateTix.FMerge_TextBox,
                                      ByRef txtPrefix As DrateTix.FMerge_TextBox, ByRef chkExcludeZeroAmtNotRE As System.Windows.Forms.CheckBox, ByRef chkDoNotExport As System.Windows.Forms.CheckBox, ByRef txtMinThres As DrateTix.FMerge_NumberBox,
                                      ByRef txtMaxThres As DrateTix.FMerge_NumberBox, ByRef bBatchValidate As Boolean, ByRef chkUseTBFormatProfile As System.Windows.Forms.CheckBox, ByRef chkShowAll As System.Windows.Forms.CheckBox, Optional ByRef bIsValidatedData As Boolean = False) As Boolean

        Dim ds As DataSet
        Dim dt As DataTable
        Dim I As Integer
        Dim sprmGroupCode As SqlClient.SqlParameter
        Dim sprmBatchName As SqlClient.SqlParameter
        Dim sprmformName As SqlClient.SqlParameter
        Dim sStoredProc As String
        Dim drEntityCode() As DataRow

        Try
            ' The three keys match those used by the save, so this reads back exactly what the
            ' last save of the same batch and form wrote.
            sprmGroupCode = New SqlClient.SqlParameter("@Group_Code", SqlDbType.Int)
            sprmBatchName = New SqlClient.SqlParameter("@BatchName", SqlDbType.NVarChar, 255)
            sprmformName = New SqlClient.SqlParameter("@formName", SqlDbType.NVarChar, 100)

            sStoredProc = "Finproc_Trx_TBRawData_Converter_Select"

            sprmGroupCode.Value = GroupId
            sprmBatchName.Value = cboBatch.Text
            sprmformName.Value = sformName

            ' Only the first table is used. Its first row supplies the header fields, and its rows
            ' are also searched by EntityCode for the per-entity details.
            ds = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProc, sprmGroupCode, _
                                                  sprmBatchName, _
                                                  sprmformName)

            ' In validation mode the call only reports whether a header exists and touches no
            ' control.
            If bIsValidatedData Then
                'show any records for header at least.
                If ds.Tables(0).Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' A record exists, so the form is in edit mode: the show-all and select-all boxes
                ' are cleared and the caller's bBatchValidate flag is set through ByRef.
                If ds.Tables(0).Rows.Count > 0 Then 'Edit Mode
                    dt = ds.Tables(0)

                    If Not chkShowAll Is Nothing Then
                        chkShowAll.Checked = False
                    End If
                    chkAll.Checked = False
                    bBatchValidate = True
                Else
                    ' With no stored record, a previously set validation flag is cleared so the
                    ' caller treats the batch as new.
                    If bBatchValidate = True Then
                        bBatchValidate = False
                    End If
                End If

                With dgvDetail

                    ' Controls are filled only when the grid already has rows and a record exists;
                    ' an empty grid leaves every control untouched even if the batch is stored.
                    If .Rows.Count > 0 Then
                        If ds.Tables(0).Rows.Count > 0 Then
                            'Header Part
                            cboBatch.Text = ds.Tables(0).Rows(0).Item("BatchName").ToString
                            txtImportLocation.Text = ds.Tables(0).Rows(0).Item("ImportDirectory").ToString
                            txtExportLocation.Text = ds.Tables(0).Rows(0).Item("ExportDirectory").ToString
                            chkSameAsImport.Checked = CType(ds.Tables(0).Rows(0).Item("SameImportDir"), Boolean)
                            ' When "same as import" is ticked, a non-empty import path overwrites
                            ' the stored export path, and the export box and its browse button are
                            ' locked.
                            If chkSameAsImport.Checked Then
                                If txtImportLocation.Text <> "" Then
                                    txtExportLocation.Text = txtImportLocation.Text
                                End If
                                txtExportLocation.Enabled = False
                                btnBrowseExport.Enabled = False
                            Else
                                txtExportLocation.Enabled = True
                                btnBrowseExport.Enabled = True
                            End If

                            chkUseTBFormatProfile.Checked = CType(ds.Tables(0).Rows(0).Item("UserTBFormatProfile"), Boolean)
                            ' With the format profile unticked, the layout fields are loaded and
                            ' enabled; otherwise they are blanked and disabled, and the start row
                            ' is set to 0.
                            If chkUseTBFormatProfile.Checked = False Then
                                txtStartRow.Text = ds.Tables(0).Rows(0).Item("StartRow").ToString
                                txtAccCode.Text = ds.Tables(0).Rows(0).Item("AccountCode").ToString
                                txtDesc.Text = ds.Tables(0).Rows(0).Item("AccDefaultDescription").ToString
                                txtDr.Text = ds.Tables(0).Rows(0).Item("Debit").ToString
                                txtCr.Text = ds.Tables(0).Rows(0).Item("Credit").ToString

                                txtStartRow.Enabled = True
                                txtAccCode.Enabled = True
                                txtDesc.Enabled = True
                                txtDr.Enabled = True
                                txtCr.Enabled = True
                            Else
                                txtStartRow.Text = 0
                                txtStartRow.Enabled = False
                                txtAccCode.Text = ""
                                txtAccCode.Enabled = False
                                txtDesc.Text = ""
                                txtDesc.Enabled = False
                                txtDr.Text = ""
                                txtDr.Enabled = False
                                txtCr.Text = ""
                                txtCr.Enabled = False
                            End If

                            txtPrefix.Text = ds.Tables(0).Rows(0).Item("Prefix").ToString

                            ' A MinThres that reads as 0 resets both boxes to -10.00 and 10.00,
                            ' whatever MaxThres holds. Otherwise both are shown to two decimals,
                            ' so 5 displays as "5.00".
                            If (IsDBNumberNull(ds.Tables(0).Rows(0).Item("MinThres"))) = 0 Then
                                txtMinThres.Text = "-10.00"
                                txtMaxThres.Text = "10.00"
                            Else
                                txtMinThres.Text = FormatNumber(IsDBNumberNull(ds.Tables(0).Rows(0).Item("MinThres")), 2)

                                txtMaxThres.Text = FormatNumber(IsDBNumberNull(ds.Tables(0).Rows(0).Item("MaxThres")), 2)
                            End If

                            chkExcludeZeroAmtNotRE.Checked = CType(ds.Tables(0).Rows(0).Item("RemoveAccZeroAmt"), Boolean)
                            chkDoNotExport.Checked = CType(ds.Tables(0).Rows(0).Item("blnDoNotExport"), Boolean)

                            'Details
                            'Edit Mode
                            For I = 0 To .Rows.Count - 1
                                ' The filter expression is built from the grid's entity code; an
                                ' entity 42 gives "EntityCode=42". A match ticks the row and
                                ' restores its file name.
                                drEntityCode = ds.Tables(0).Select("EntityCode=" & .Rows(I).Cells("Fin_Entity_Main_Code").Value & "")
                                If drEntityCode.Length > 0 Then
                                    .Rows(I).Cells("FileName").Value = drEntityCode(0).Item("FileName").ToString
                                    .Rows(I).Cells("Select").Value = True

                                    ' The description goes into the visible cell and the code into
                                    ' Tag, which is the pair the save reads back when it decides
                                    ' what to send.
                                    If Not clsExtended.IsDBStrNull(drEntityCode(0).Item("Description")) = "" Then
                                        .Rows(I).Cells("RoundDiffCode").Value = clsExtended.IsDBStrNull(drEntityCode(0).Item("Description"))
                                        .Rows(I).Cells("RoundDiffCode").Tag = clsExtended.IsDBStrNull(drEntityCode(0).Item("RoundingDiffCode")) 'for database value
                                    Else
                                        .Rows(I).Cells("RoundDiffCode").Value = ""
                                        .Rows(I).Cells("RoundDiffCode").Tag = "" 'for database value
                                    End If

                                Else
                                    ' Unmatched rows are cleared and unticked, so values left over
                                    ' from a previously loaded batch are not carried into the next
                                    ' save.
                                    .Rows(I).Cells("RoundDiffCode").Value = ""
                                    .Rows(I).Cells("RoundDiffCode").Tag = ""
                                    .Rows(I).Cells("FileName").Value = ""
                                    .Rows(I).Cells("Select").Value = False
                                End If
                            Next

                        End If
                    End If
                End With

                'if show all is unchecked.... show only selected entity
                If ds.Tables(0).Rows.Count > 0 Then
                    ' When a record exists, only ticked rows stay visible. When none exists, row
                    ' visibility is left as it was.
                    With dgvDetail
                        For I = 0 To .RowCount - 1
                            If .Rows(I).Cells("Select").Value = False Then
                                .Rows(I).Visible = False
                            Else
                                .Rows(I).Visible = True
                            End If
                        Next
                    End With
                End If
            End If
        Catch ex As Exception
            ' Errors are reported to the user and the call returns False.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns BusinessStatus.Ok when at least one header row matches group, batch and form. It
    ''' returns NoDataFound for a zero count, an empty result, or any exception, and that exception
    ''' is swallowed without being shown.
    ''' </summary>
    Public Function gf_RetrieveDeleteRecord(ByRef sBatchName As String, ByRef sFormName As String) As Integer
        Dim ds As DataSet
        Dim sStoredProc As String
        Dim iRecordCount As Integer
        Dim sBatchCommaName As String

        Try
            ds = New DataSet

            gf_RetrieveDeleteRecord = BusinessStatus.NoDataFound

            ' Single quotes are doubled so the name stays inside the SQL string literal; for
            ' example, A'B becomes A''B. The form name is escaped the same way.
            sBatchCommaName = sBatchName.Replace("'", "''")
            'formName criteria enabled
            sStoredProc = "SELECT COUNT(*) as NoOfBatch FROM Trx_TBRawData_Converter_Main WITH (NOLOCK) WHERE GroupCode = '" & GroupId & "' AND BatchName = '" & sBatchCommaName & "' AND "
            sStoredProc = sStoredProc & "      formName = '" & Replace(sFormName, "'", "''") & "'"
            ds = gf_ExecuteDataset(sStoredProc)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The count is read from the NoOfBatch alias given in the query.
                            iRecordCount = .Rows(0).Item("NoOfBatch")

                            If iRecordCount > 0 Then
                                gf_RetrieveDeleteRecord = BusinessStatus.Ok
                            Else
                                gf_RetrieveDeleteRecord = BusinessStatus.NoDataFound
                            End If
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gf_RetrieveDeleteRecord = BusinessStatus.NoDataFound
        End Try
    End Function

    ''' <summary>
    ''' Attaches a lookup only when the clicked column is RoundDiffCode; a click on any other column
    ''' does nothing.
    ''' </summary>
    Public Sub gf_AdvTBDatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)
        Dim SQL As String
        Dim strAccCode As String
        Dim sSQLFilter As String

        Try
            strAccCode = ""

            With dgDetailEntry
                If .Columns(iClickColumn).Name = "RoundDiffCode" Then
                    ' AccSource is selected twice, once as itself and once aliased as Code,
                    ' together with the Description that is passed below as the filter field.
                    SQL = "SELECT AccSource, AccSource AS [Code], Description FROM Trx_COAImport_TB WITH (NOLOCK) "
                    ' Rows are limited to the group and to the entity of the row holding the first
                    ' selected cell, with its quotes doubled, and two fixed account codes are
                    ' excluded. The results are sorted by AccSource.
                    strAccCode = "WHERE GroupCode = '" & GroupId & "' AND " & _
                                 "      EntityCode = '" & Convert.ToString(.Item("Fin_Entity_Main_Code", .SelectedCells(0).RowIndex).Value).Replace("'", "''") & "' AND " & _
                                 "      AccSource NOT IN ('0001','Fin999') " & _
                                 "ORDER BY AccSource"

                    sSQLFilter = "Description"

                    ' The select and where parts are passed separately, together with the column's
                    ' Tag and the connection string.
                    .AddLookupData(.Columns(iClickColumn).Tag, strConnection, SQL, strAccCode, sSQLFilter, "", "ObreRix", "Trx_COAMap_Additional", True)
                End If
            End With

        Catch ex As Exception
            ' Failures, such as having no selected cell when SelectedCells(0) is read, are
            ' reported to the user instead of being thrown to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
