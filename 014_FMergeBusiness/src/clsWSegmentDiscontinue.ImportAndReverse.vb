' Reverses earlier segment-discontinue imports and checks a spreadsheet before a new import.
' gf_ValidateRecordsBeforeImport reads the "TB$" sheet, runs the file and segment checks, and
' collects distinct segment codes into a one-column "Code" table. gf_pivotSegmentCode turns such a
' table into a comma list. gf_RetrieveJournalNo places that list inside SQL, and the delete and
' movement procedures take it as a parameter. gf_ReverseSegmentDiscontinue rebuilds the table for
' each selected grid row and calls gf_ClearDuplicateSegmentDiscontinue once per affected period;
' that method deletes the stored import and calls gf_ImportDisSeg to post a reversal only when a
' journal code other than "0" is passed.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports ICSharpCode.SharpZipLib
Imports System.IO
Imports System.Drawing
Imports MelbeTor

Partial Public Class clsWSegmentDiscontinue
    Inherits clsWProcessTB
#Region " Properties"

#End Region

#Region " Public Methods"
    '=================================================================================
    ' Function:      gf_RetrieveJournalNo
    ' Description:   Retrieve the discontinue journal code of the previous import
    ' Parameters:
    ' Returns:       
    '=================================================================================
    Public Function gf_RetrieveJournalNo(ByVal cboEntity As FMerge_LookUp, _
                                         ByVal sFinPeriodCode As String, _
                                         ByRef rbtnBusiness As RadioButton, _
                                         ByRef rbtnCustomer As RadioButton, _
                                         ByRef rbtnAssets As RadioButton, _
                                         ByRef dtblSegment As DataTable, _
                                         ByRef sDescription As String, _
                                         ByRef sImportMethod As String, _
                                         ByRef sImportPeriodCode As String) As String

        Dim dtsJournal As DataSet
        Dim sCOAMasterCode As String
        Dim sSegmentType As String
        Dim sSQL As String

        Try
            dtsJournal = New DataSet

            ' The three checks are independent, so a later assignment overwrites an earlier one.
            ' If more than one button is checked, the order Business, Customer, Assets decides the
            ' segment type string, and the same order is used in every method here.
            If rbtnBusiness.Checked = True Then
                sSegmentType = "BizSeg"
            End If
            If rbtnCustomer.Checked = True Then
                sSegmentType = "CustLoc"
            End If
            If rbtnAssets.Checked = True Then
                sSegmentType = "AssetsLoc"
            End If

            ' The list holds the non-zero codes joined by commas, or "0" when there are none.
            ' Because of this, the IN ( ) clause below always receives at least one value.
            sCOAMasterCode = gf_pivotSegmentCode(dtblSegment)

            ' Each optional column (segmentation code, description, import method, import period)
            ' matches either when the stored value is blank or zero, or when it equals the given
            ' value. Rows saved without those details therefore still match. Single quotes in text
            ' values are doubled. The segment list is inserted as it stands, as the contents of IN
            ' ( ).
            sSQL = "SELECT DISTINCT Fin_JournalDiscontinueCode FROM Trx_COA_SegmentDiscontinue_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & _
                   "' AND       ISNULL(EntityCode, 0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & _
                   "', 0) AND       Fin_Period_Code = '" & Replace(sFinPeriodCode, "'", "''") & _
                   "' AND SegmentType = '" & sSegmentType & _
                   "' AND       ((ISNULL(Fin_SegmentationCode,'') = '') OR (ISNULL(Fin_SegmentationCode,'') IN (" & sCOAMasterCode & _
                   "))) AND       (ISNULL(ImportDescription,'') = '' OR ISNULL(ImportDescription,'') = '" & sDescription.Replace("'", "''") & _
                   "') AND       (ISNULL(ImportMethod,'') = '' OR ISNULL(ImportMethod,'') = '" & Replace(sImportMethod, "'", "''") & _
                   "') AND       (ISNULL(ImportPeriod,0) = 0 OR ISNULL(ImportPeriod,0) = '" & Replace(sImportPeriodCode, "'", "''") & _
                   "')"

            ' The query returns distinct journal codes, but only the first row is used below.
            dtsJournal = clsConnection.gf_ExecuteDataset(sSQL)

            With dtsJournal
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With Option Strict Off, the column value is converted to String by
                            ' late binding.
                            gf_RetrieveJournalNo = .Rows(0).Item("Fin_JournalDiscontinueCode")
                        Else
                            ' "0" is the marker for "no earlier journal".
                            ' gf_ClearDuplicateSegmentDiscontinue and gf_ImportDisSeg both compare
                            ' against this exact string.
                            gf_RetrieveJournalNo = "0"
                        End If
                    End With
                Else
                    gf_RetrieveJournalNo = "0"
                End If
            End With

        Catch ex As Exception
            ' On an exception the error handler runs, and the function result is never assigned.
            ' The caller then receives Nothing rather than "0".
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '=================================================================================
    ' Function:      gf_pivotSegmentCode
    ' Description:   group the selected cost of assets master code from the datagridview into string
    ' Parameters:
    ' Returns:       
    '=================================================================================
    Private Function gf_pivotSegmentCode(ByRef dtblSegment As DataTable) As String
        Dim iIndex As Integer
        Dim sCOAMasterCode As String

        Try
            ' This default covers an empty table, so a table with no rows yields "0".
            gf_pivotSegmentCode = "0"

            With dtblSegment
                If .Rows.Count > 0 Then
                    sCOAMasterCode = ""
                    For iIndex = 0 To .Rows.Count - 1
                        With .Rows(iIndex)
                            ' Rows whose numeric value is 0 are left out of the list.
                            If IsDBNumberNothing(.Item("Code")) <> 0 Then
                                ' Each kept code is followed by a comma. For example, rows 12, 0
                                ' and 7 build "12,7," at this point.
                                sCOAMasterCode = sCOAMasterCode & IsDBNumberNothing(.Item("Code")) & ","
                            End If
                        End With
                    Next iIndex

                    If sCOAMasterCode <> "" Then
                        ' Dropping the last character removes the trailing comma, so "12,7,"
                        ' becomes "12,7".
                        gf_pivotSegmentCode = sCOAMasterCode.Remove(sCOAMasterCode.Length - 1, 1)
                    Else
                        ' Every row was zero, so the same "0" as for an empty table is returned.
                        gf_pivotSegmentCode = "0"
                    End If

                End If
            End With

        Catch ex As Exception
            ' Any failure, such as a table without a "Code" column, also yields "0", and no
            ' message is shown.
            gf_pivotSegmentCode = "0"
        End Try
    End Function

    '=================================================================================
    ' Function:      gf_ClearDuplicateSegmentDiscontinue
    ' Description:   Clear previous import before import new file
    ' Parameters:
    ' Returns:       
    '=================================================================================
    Public Function gf_ClearDuplicateSegmentDiscontinue(ByRef cboEntity As FMerge_LookUp, ByRef sFinPeriodCode As String, ByRef rbtnBusiness As RadioButton, ByRef rbtnCustomer As RadioButton, ByRef rbtnAssets As RadioButton, ByRef sJournalCode As String, ByRef dtblSegment As DataTable, ByRef sDescription As String, ByRef sImportMethod As String, ByRef sImportPeriodCode As String) As Boolean
        Dim sSPName As String 'Store procedure name
        Dim paramPagGroupCode As SqlParameter
        Dim paramEntityCode As SqlParameter
        Dim paramFinPeriodCode As SqlParameter
        Dim paramSegmentType As SqlParameter
        Dim paramFinSegmentationCode As SqlParameter
        Dim paramDescription As SqlParameter
        Dim paramImportMethod As SqlParameter
        Dim paramImportPeriodCode As SqlParameter
        Dim sCOAMasterCode As String

        Try
            ' The result is False when an exception is raised or the reversal fails. The delete runs before any
            ' reversal, so a failure in the reversal still leaves the earlier import deleted.
            gf_ClearDuplicateSegmentDiscontinue = True

            ' This procedure deletes the stored import rows that match the criteria passed below.
            sSPName = "Finproc_Trx_COA_SegmentDiscontinue_Main_Delete"
            ' The segment codes go to the procedure as one comma-separated string of up to 500
            ' characters.
            sCOAMasterCode = gf_pivotSegmentCode(dtblSegment)

            ' The group, entity, period and import period are typed Int but are set from strings
            ' below. SqlClient converts the values when the command runs, so non-numeric text
            ' fails at execution and lands in the Catch.
            paramPagGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            paramFinPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            paramSegmentType = New SqlParameter("@SegmentType", SqlDbType.NVarChar, 20)
            paramFinSegmentationCode = New SqlParameter("@sFin_SegmentCode", SqlDbType.NVarChar, 500)
            paramDescription = New SqlParameter("@sDescription", SqlDbType.NVarChar, 255)
            paramImportMethod = New SqlParameter("@sImportMethod", SqlDbType.NVarChar, 20)
            paramImportPeriodCode = New SqlParameter("@ImportPeriodCode", SqlDbType.Int)

            ' Lets the form process pending messages before the database call, because this method
            ' can run many times in a loop.
            Application.DoEvents()

            paramPagGroupCode.Value = gCompanyCode
            ' The entity is read from the lookup's "Fin_Entity_Main_Code" column, the same column
            ' used for the entity in the other queries here.
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramFinPeriodCode.Value = sFinPeriodCode

            If rbtnBusiness.Checked = True Then
                paramSegmentType.Value = "BizSeg"
            End If
            If rbtnCustomer.Checked = True Then
                paramSegmentType.Value = "CustLoc"
            End If
            If rbtnAssets.Checked = True Then
                paramSegmentType.Value = "AssetsLoc"
            End If

            paramFinSegmentationCode.Value = sCOAMasterCode
            paramDescription.Value = sDescription
            paramImportMethod.Value = sImportMethod
            paramImportPeriodCode.Value = sImportPeriodCode

            ' The delete always runs first, whatever the journal code is.
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSPName, _
                                                    paramPagGroupCode, _
                                                    paramEntityCode, _
                                                    paramFinPeriodCode, _
                                                    paramSegmentType, _
                                                    paramFinSegmentationCode, _
                                                    paramDescription, _
                                                    paramImportMethod, _
                                                    paramImportPeriodCode)

            ' A "0" journal code means there is nothing to reverse, so only the delete above takes
            ' place. gf_ReverseSegmentDiscontinue passes "0" for the earlier periods of a
            ' multiple-period import.
            If sJournalCode <> "0" Then
                'Reverse journal and insert the journal record back (AddON)
                If gf_ImportDisSeg(cboEntity, sFinPeriodCode, sJournalCode, rbtnBusiness, rbtnCustomer, rbtnAssets, _
                                dtblSegment, sDescription, sImportMethod, sImportPeriodCode) = False Then
                    gf_ClearDuplicateSegmentDiscontinue = False
                End If
            End If
        Catch ex As Exception
            gf_ClearDuplicateSegmentDiscontinue = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the movement procedure that reverses the given journal for one period and segment
    ''' selection. It returns True only when the procedure call completes without an exception.
    ''' </summary>
    Public Function gf_ImportDisSeg(ByVal cboEntity As FMerge_LookUp, _
                                ByVal sFinPeriodCode As String, _
                                ByVal sFinJournalCode As String, _
                                ByRef rbtnBusiness As RadioButton, _
                                ByRef rbtnCustomer As RadioButton, _
                                ByRef rbtnAssets As RadioButton, _
                                ByRef dtblSegment As DataTable, _
                                ByRef sDescription As String, _
                                ByRef sImportMethod As String, _
                                ByRef sImportPeriodCode As String _
                                ) As Boolean
        '===============================================================================================
        'Function : Reverse journal and insert the journal record back (AddON)
        '===============================================================================================

        Dim sStoredProcedure As String 'Stored procedure Name
        Dim paramPagGroupCode As SqlParameter
        Dim paramEntityCode As SqlParameter
        Dim paramFinPeriod As SqlParameter
        Dim paramSegmentType As SqlParameter
        Dim paramSegmentCode As SqlParameter
        Dim paramReverseJournal As SqlParameter
        Dim paramDescription As SqlParameter
        Dim paramImportMethod As SqlParameter
        Dim paramImportPeriodCode As SqlParameter
        Dim paramJournalNo As SqlParameter
        Dim paramDate As SqlParameter
        Dim sCOAMasterCode As String

        Try
            sStoredProcedure = "Movement_DiscontinueSegment"
            ' This builds the same comma list of segment codes that the delete procedure receives,
            ' so the reversal covers the same segments.
            sCOAMasterCode = gf_pivotSegmentCode(dtblSegment)

            paramPagGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            paramEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            paramFinPeriod = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            paramReverseJournal = New SqlParameter("@ReverseJournal", SqlDbType.VarChar, 50)
            paramSegmentType = New SqlParameter("@SegmentType", SqlDbType.VarChar, 20)
            paramDate = New SqlParameter("@Trx_Date", SqlDbType.DateTime)
            paramSegmentCode = New SqlParameter("@sFinSegmentCode", SqlDbType.NVarChar, 500)
            paramDescription = New SqlParameter("@sDescription", SqlDbType.NVarChar, 255)
            paramImportMethod = New SqlParameter("@sImportMethod", SqlDbType.NVarChar, 20)
            paramImportPeriodCode = New SqlParameter("@ImportPeriodCode", SqlDbType.Int)
            paramJournalNo = New SqlParameter("@JournalNo", SqlDbType.VarChar, 50)

            paramPagGroupCode.Value = gCompanyCode
            paramEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            paramFinPeriod.Value = sFinPeriodCode

            ' When gf_ClearDuplicateSegmentDiscontinue calls this method, it only does so with a
            ' code other than "0". The numeric 0 branch matters only for direct callers.
            If sFinJournalCode <> "0" Then
                paramReverseJournal.Value = sFinJournalCode
            Else
                paramReverseJournal.Value = 0
            End If

            If rbtnBusiness.Checked = True Then
                paramSegmentType.Value = "BizSeg"
            End If
            If rbtnCustomer.Checked = True Then
                paramSegmentType.Value = "CustLoc"
            End If
            If rbtnAssets.Checked = True Then
                paramSegmentType.Value = "AssetsLoc"
            End If

            ' The transaction date is derived from the financial period through SearchDate, not
            ' taken from the current date.
            paramDate.Value = SearchDate(sFinPeriodCode)
            paramSegmentCode.Value = sCOAMasterCode
            paramDescription.Value = sDescription
            paramImportMethod.Value = sImportMethod
            paramImportPeriodCode.Value = sImportPeriodCode
            ' The procedure returns a journal number through @JournalNo. This method does not read
            ' that value after the call.
            paramJournalNo.Direction = ParameterDirection.Output
            
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sStoredProcedure, _
                                                    paramPagGroupCode, _
                                                    paramEntityCode, _
                                                    paramFinPeriod, _
                                                    paramReverseJournal, _
                                                    paramSegmentType, _
                                                    paramDate, _
                                                    paramSegmentCode, _
                                                    paramDescription, _
                                                    paramImportMethod, _
                                                    paramImportPeriodCode, _
                                                    paramJournalNo)
            ' True is set only after the procedure returns. Any exception skips this line and goes
            ' to the Catch, which returns False and reports the error.
            gf_ImportDisSeg = True

        Catch ex As Exception
            gf_ImportDisSeg = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '=================================================================================
    ' Function:      gf_IsCOAExits
    ' Description:   Check whether the COA has been imported for the entity
    ' Parameters:
    ' Returns:       
    '=================================================================================
    Public Function gf_IsCOAExits(ByVal cboEntity As FMerge_LookUp, _
                                  ByVal cboPeriod As FMerge_LookUp) As Boolean

        Dim dt_Data As New DataSet
        Dim sSQL As String

        Try
            ' The result starts as True and is changed only by the row check or by an exception.
            gf_IsCOAExits = True
            ' Any imported COA row for the group and entity counts, whatever its period.
            sSQL = "SELECT * FROM Trx_COAImport_TB WITH (NOLOCK) WHERE GroupCode='" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                   "ISNULL(EntityCode,0)=ISNULL('" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "',0)"

            dt_Data = clsConnection.gf_ExecuteDataset(sSQL)
            ' Tables(0) is read directly, so a dataset without tables raises an exception and ends
            ' in the Catch, which returns False.
            If dt_Data.Tables(0).Rows.Count > 0 Then
                gf_IsCOAExits = True
            Else
                gf_IsCOAExits = False
                ' The "COANotFound" message is shown as an exclamation with an OK button, and
                ' False is returned.
                gclsError.gf_ErrorHandler("COANotFound", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
            End If
        Catch ex As Exception
            gf_IsCOAExits = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '=================================================================================
    ' Function:      gf_ReverseSegmentDiscontinue
    ' Description:   Must be clear the previous import before process
    ' Parameters:
    ' Returns:       
    '=================================================================================
    Public Function gf_ReverseSegmentDiscontinue(ByVal cboEntity As FMerge_LookUp, _
                                    ByRef dgvSegmentExist As FMerge_DataGridViewEntry, _
                                    ByRef ProgressBarCOA As ProgressBar, _
                                    ByRef rbtnBusiness As RadioButton, _
                                    ByRef rbtnCustomer As RadioButton, _
                                    ByRef rbtnAssets As RadioButton) As Boolean

        Dim lRow As Integer
        Dim clmColumn As DataColumn
        Dim tblSelectedSegment As DataTable
        Dim sSelectedSegment As String
        Dim arrIntSegment() As String
        Dim i As Integer
        Dim dtsImportPeriod As DataSet
        Dim sSQLStr As String
        Dim iIndex As Integer

        Try
            ' The result becomes False as soon as any clear fails. Processing still continues with
            ' the remaining periods and rows, so one failure does not stop the later reversals.
            gf_ReverseSegmentDiscontinue = True
            With dgvSegmentExist
                If .Rows.Count > 0 Then

                    ' The maximum is the total row count, not the count of selected rows, because
                    ' the bar advances once for every row.
                    ProgressBarCOA.Maximum = dgvSegmentExist.Rows.Count

                    For lRow = 0 To .Rows.Count - 1
                        With .Rows(lRow)
                            ' Only rows with the "Select" box ticked are reversed. Unticked rows
                            ' are skipped but still advance the progress bar.
                            If .Cells("Select").Value = True Then
                                ' A fresh "Code" table is built for each selected row. This gives
                                ' gf_pivotSegmentCode the same input shape that
                                ' gf_ValidateRecordsBeforeImport produces.
                                tblSelectedSegment = New DataTable
                                clmColumn = New DataColumn("Code", GetType(String))
                                tblSelectedSegment.Columns.Add(clmColumn)

                                sSelectedSegment = .Cells("Fin_SegmentationCode").Value
                                ' The stored codes are split on commas after trimming the ends.
                                ' For example, "12,7" gives the two rows "12" and "7", which
                                ' gf_pivotSegmentCode joins back into "12,7".
                                arrIntSegment = Split(Trim(sSelectedSegment), ",", , CompareMethod.Binary)

                                ' Split always returns at least one element, so an empty cell adds
                                ' one row with an empty code.
                                If arrIntSegment.Length > 0 Then
                                    For i = 0 To arrIntSegment.Length - 1
                                        'Add value in the seg table
                                        With tblSelectedSegment
                                            .Rows.Add()
                                            .Rows(.Rows.Count - 1).Item("Code") = arrIntSegment(i)
                                        End With
                                    Next i
                                End If

                                ' A "Multiple Period" import affects several periods. Each period
                                ' of the same financial year up to and including the row's period
                                ' is cleared in start-date order.
                                If .Cells("ImportMethod").Value = "Multiple Period" Then
                                    'Load the periods of the year up to the import period
                                    sSQLStr = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                                                    "      Fin_Period_Code <= '" & Replace(.Cells("Fin_Period_Code").Value & "", "'", "''") & "' AND " & _
                                                    "      Fin_Year_Code = (SELECT Fin_Year_Code FROM M_Period WITH (NOLOCK) " & _
                                                    "                       WHERE Fin_Period_Code = '" & Replace(.Cells("Fin_Period_Code").Value & "", "'", "''") & "') " & _
                                                    "ORDER BY StartDate"
                                    ' The query finds the year of the row's period through a
                                    ' subquery, then lists that year's periods up to and including
                                    ' the row's period.
                                    dtsImportPeriod = clsConnection.gf_ExecuteDataset(sSQLStr)

                                    If dtsImportPeriod.Tables.Count > 0 Then
                                        If dtsImportPeriod.Tables(0).Rows.Count > 0 Then
                                            For iIndex = 0 To dtsImportPeriod.Tables(0).Rows.Count - 1
                                                ' Only the row's own period passes the stored
                                                ' journal code, so the reversal is posted once. For
                                                ' example, with import period P3 in a year P1, P2,
                                                ' P3, periods P1 and P2 are only deleted, while P3
                                                ' is deleted and then reversed.
                                                If dtsImportPeriod.Tables(0).Rows(iIndex).Item("Fin_Period_Code") = .Cells("Fin_Period_Code").Value Then
                                                    ' Description, import method and import period
                                                    ' always come from the grid row. This keeps the
                                                    ' delete criteria identical across every period in
                                                    ' the loop.
                                                    If gf_ClearDuplicateSegmentDiscontinue(cboEntity, _
                                                                                dtsImportPeriod.Tables(0).Rows(iIndex).Item("Fin_Period_Code"), _
                                                                                rbtnBusiness, _
                                                                                rbtnCustomer, _
                                                                                rbtnAssets, _
                                                                                IsDBNumberNothing(.Cells("Fin_JournalDiscontinueCode").Value), _
                                                                                tblSelectedSegment, _
                                                                                .Cells("Description").Value, _
                                                                                .Cells("ImportMethod").Value, _
                                                                                .Cells("Fin_Period_Code").Value) = False Then

                                                        gf_ReverseSegmentDiscontinue = False
                                                    End If
                                                Else
                                                    ' For earlier periods, "0" makes
                                                    ' gf_ClearDuplicateSegmentDiscontinue run only the
                                                    ' delete procedure.
                                                    If gf_ClearDuplicateSegmentDiscontinue(cboEntity, _
                                                                                dtsImportPeriod.Tables(0).Rows(iIndex).Item("Fin_Period_Code"), _
                                                                                rbtnBusiness, _
                                                                                rbtnCustomer, _
                                                                                rbtnAssets, _
                                                                                "0", _
                                                                                tblSelectedSegment, _
                                                                                .Cells("Description").Value, _
                                                                                .Cells("ImportMethod").Value, _
                                                                                .Cells("Fin_Period_Code").Value) = False Then

                                                        gf_ReverseSegmentDiscontinue = False
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If

                                Else
                                    ' A single-period import is cleared for its own period, and
                                    ' its stored journal is reversed when the journal code is not
                                    ' "0".
                                    If gf_ClearDuplicateSegmentDiscontinue(cboEntity, _
                                                                    .Cells("Fin_Period_Code").Value, _
                                                                    rbtnBusiness, _
                                                                    rbtnCustomer, _
                                                                    rbtnAssets, _
                                                                    IsDBNumberNothing(.Cells("Fin_JournalDiscontinueCode").Value), _
                                                                    tblSelectedSegment, _
                                                                    .Cells("Description").Value, _
                                                                    .Cells("ImportMethod").Value, _
                                                                    .Cells("Fin_Period_Code").Value) = False Then

                                        gf_ReverseSegmentDiscontinue = False
                                    End If
                                End If

                            End If
                        End With
                        ' The increment sits outside the Select check, so the bar reaches its
                        ' maximum even when few rows are ticked.
                        ProgressBarCOA.Increment(1)
                    Next lRow
                End If
            End With
        Catch ex As Exception
            gf_ReverseSegmentDiscontinue = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '=================================================================================
    ' Function:      gf_ValidateRecordsBeforeImport
    ' Description:   Validate excel file format before insert the records
    ' Parameters:
    ' Returns:       
    '=================================================================================
    Public Function gf_ValidateRecordsBeforeImport(ByRef txtLocation As FMerge_TextBox, _
                                                   ByRef lExcelDataset As DataSet, _
                                                   ByRef dgvErrorlist As FMerge_DataGridView, _
                                                   ByRef cboEntity As FMerge_LookUp, _
                                                   ByRef rbtnBusiness As RadioButton, _
                                                   ByRef rbtnCustomer As RadioButton, _
                                                   ByRef rbtnAssets As RadioButton, _
                                                   ByRef dtblSegment As DataTable, _
                                                   ByRef iErrorType As Integer) As Boolean

        Dim lRow As Integer
        Dim clmColumn As DataColumn
        Dim lRowIndex As Integer
        Dim lSegmentCode As Integer
        Dim drExists() As DataRow

        Try
            ' The result starts as True. Each failing check sets iErrorType, returns False and
            ' exits before the later steps run.
            gf_ValidateRecordsBeforeImport = True

            'Connecting excel
            lExcelDataset = New DataSet
            ' Lets the form repaint before the sheet is read.
            Application.DoEvents()

            ' The sheet named "TB$" is loaded into lExcelDataset. If it cannot be loaded or fails
            ' pf_ImportExcelFileValidation, both cases report clsEnum.ErrorFile.
            If ExcelConnectionMP(txtLocation.Text, lExcelDataset, "TB$") = True Then
                If pf_ImportExcelFileValidation(lExcelDataset) = False Then
                    iErrorType = clsEnum.ErrorFile
                    gf_ValidateRecordsBeforeImport = False
                    Exit Function
                End If
            Else
                iErrorType = clsEnum.ErrorFile
                gf_ValidateRecordsBeforeImport = False
                Exit Function
            End If

            ' The segment check runs only after the file passes. It receives the error grid and
            ' the radio buttons, and a failure shows the "ErrorSegment" message.
            If gf_SegmentValidation(lExcelDataset, dgvErrorlist, cboEntity, rbtnBusiness, rbtnCustomer, rbtnAssets) = False Then
                iErrorType = clsEnum.ErrorSegment
                pclsError.gf_ErrorHandler("ErrorSegment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_ValidateRecordsBeforeImport = False
                Exit Function
            End If

            'Initialize localtable
            dtblSegment = New DataTable
            ' The table is recreated on every call, and through ByRef it replaces whatever table
            ' the caller held. Earlier codes never carry over.
            clmColumn = New DataColumn("Code", GetType(String))
            dtblSegment.Columns.Add(clmColumn)

            'read each row from excel file
            With lExcelDataset

                ' If the dataset has no tables or no rows, the table stays empty and the function
                ' still returns True.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            'Fetch all data from excel file.
                            For lRowIndex = 1 To .Rows.Count - 1
                                'Check the non-exist value.
                                If IsDBStrNull(.Rows(lRowIndex).Item(2)) <> "" Then
                                    lSegmentCode = 0
                                    'Get account code
                                    If rbtnBusiness.Checked = True Then
                                        ' The lookup mode is 1 for business segments and 2
                                        ' otherwise. Customer and assets imports therefore use the
                                        ' same mode.
                                        lSegmentCode = gf_RetrieveSegmentCode(IsDBStrNull(.Rows(lRowIndex).Item(2)), 1)
                                    Else
                                        lSegmentCode = gf_RetrieveSegmentCode(IsDBStrNull(.Rows(lRowIndex).Item(2)), 2)
                                    End If

                                    ' A code of 0 means the lookup found nothing, and that row is
                                    ' skipped here rather than reported.
                                    If lSegmentCode <> 0 Then
                                        ' The filter "Code = 12" finds an existing entry, so each
                                        ' segment code is stored once even when the sheet repeats
                                        ' it.
                                        drExists = dtblSegment.Select("Code = " & lSegmentCode)
                                        If drExists.Length = 0 Then
                                            'Add value in the seg table
                                            With dtblSegment
                                                .Rows.Add()
                                                .Rows(.Rows.Count - 1).Item("Code") = lSegmentCode
                                            End With
                                        End If
                                    End If

                                End If
                            Next lRowIndex
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception while reading the sheet is reported as an invalid file, with error
            ' type clsEnum.ErrorFile and the "InvalidFile" message.
            iErrorType = clsEnum.ErrorFile
            gf_ValidateRecordsBeforeImport = False
            pclsError.gf_ErrorHandler("InvalidFile", MessageBoxButtons.OK, MessageBoxIcon.Error, False)
        End Try
    End Function
#End Region

#Region " Private Methods"

#End Region

End Class
