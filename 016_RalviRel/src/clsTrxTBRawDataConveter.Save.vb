' Imports one ticked trial-balance row of the grid into the raw-data tables for an entity and
' period, all inside one database transaction. gf_SaveRecord drives the steps in a fixed order: it
' checks existing account mappings, clears earlier raw data, inserts the import header and lines
' through gf_ImportTBRawData, and checks mappings and effective mappings. It then saves equity
' movement and, when present, pre-acquisition equity, checks the balance, updates L5L4 and the
' header, and commits. Each step writes a Status text and adds to the row's Progress cell. The
' first step that fails rolls back, colours Status yellow and returns False.
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports RalviRel
Imports DrateTix
Imports MelbeTor
Imports System.Drawing
Imports System.Windows.Forms
Partial Public Class clsTrxTBRawDataConveter
    Inherits clsData

    ''' <summary>
    ''' Works on grid row intRow only. TBDataset holds the parsed sheet lines, and strExportLocation
    ''' is the folder for the mapping-mismatch report. Returns True only when the commit is reached.
    ''' The Progress increments sum to 56 (8+10+10+8+10+4+4+2) when every step runs.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgvDetail As FMerge_DataGridViewEntry, ByRef TBDataset As DataSet, ByRef cboPeriod As FMerge_LookUp, ByRef intRow As Integer, ByRef sTBType As String, ByRef sFileName As String, ByRef strExportLocation As String) As Boolean
        Dim blnSuccess As Boolean
        Dim sEntityCode As String
        Dim sPeriodCode As String
        Dim rowsEquity() As DataRow

        Dim dstEquityMovement As DataSet
        Dim dstTemp As DataSet

        Dim TBRawDataCode As String
        Dim blnEquityMov As Boolean
        Dim blnAddCOAMap As Boolean
        Dim blnMissingCOAMap As Boolean

        Dim sRemarks As String

        Dim sTempCOAMapped As String

        Try
            blnSuccess = True
            TBRawDataCode = ""
            blnMissingCOAMap = False
            blnAddCOAMap = False
            blnEquityMov = False

            ' An unticked row returns False just as a failed one does, but its Status is left
            ' unchanged and no database work happens.
            If dgvDetail.Rows(intRow).Cells("Select").Value = False Then
                blnSuccess = False
                Exit Try
            Else
                ' Clearing sErrorMsg here means the IIf fallbacks below show only messages raised
                ' while this row was being processed.
                sErrorMsg = ""
                sEntityCode = dgvDetail.Rows(intRow).Cells("Fin_Entity_Main_Code").Value

                ' The period comes from the lookup, not the grid, so every row imported in one run
                ' uses the same period.
                sPeriodCode = cboPeriod.Text("Fin_Period_Code")
                dgvDetail.Rows(intRow).Cells("Status").Value = "Validation map account code"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 8

                ' This check runs before gf_BeginTrans, so its failure path has nothing to roll
                ' back. It fails when any imported account for the entity is mapped to
                ' Fin_COA_Code 0 or NULL.
                If gf_TBValidation(sEntityCode) = False Then
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBImportClearTBDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try :
                End If

                ' From here on, every exit path calls gf_RollbackTrans before Exit Try. The only
                ' commit is the one after the last step.
                clsConnection.gf_BeginTrans()
                ''1.Proporgramming makes clear all TB raw data in the record based on Entity Code, 
                'Group Code And Period Code if those record exists

                dgvDetail.Rows(intRow).Cells("Status").Value = "Import excel file"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 10


                ' Deletes earlier raw data for the group, entity and period, so a re-import
                ' replaces the old rows instead of adding a second set.
                If gf_ClearDuplicateTB(sEntityCode, sPeriodCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBRawDataImportClearDataFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try
                End If

                ''2.Prgramming imports Trial Balance Raw Data(TB) from upload excel file to raw data tables
                dgvDetail.Rows(intRow).Cells("Status").Value = "Import excel file"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 10

                ' The time part has no separator, so 9:30 pm is written as "2130" after the
                ' day/abbreviated-month/year part.
                sRemarks = "Excel File Name: " & sFileName & ControlChars.NewLine & _
                           "Date & Time of Importing: " & Date.Now().ToString("dd/MMM/yyyy") & ", " & Date.Now().ToString("HHmm")
                ' TBRawDataCode is passed ByRef and receives the header key created by the header
                ' insert. Every later step is keyed on it.
                If gf_ImportTBRawData(TBRawDataCode, sEntityCode, sPeriodCode, TBDataset, sTBType, sFileName, sRemarks) = False Then
                    clsConnection.gf_RollbackTrans()
                    ' Shows the callee's own message in sErrorMsg when one was set, otherwise the
                    ' generic resource text.
                    dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sErrorMsg <> "", sErrorMsg, clsError.resourcesError.GetString("TBRawDataImportFailed"))
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try
                End If

                ''3.Programming checks defined COA Map in Import file if those COA's are not mapped before in master end save mapping to T_COAMap table
                dgvDetail.Rows(intRow).Cells("Status").Value = "Check COA Mapping"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 8
                ' This overload also sets blnMissingCOAMap ByRef, and that flag is stored on the
                ' header in step 8. blnAddCOAMap is never set True in this method, so it is always
                ' stored as False.
                If gf_TBValidation(sEntityCode, TBDataset, TBRawDataCode, blnMissingCOAMap, Nothing) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sErrorMsg <> "", sErrorMsg, clsError.resourcesError.GetString("TBRawDataImportFailed"))
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try
                End If

                ' Fails with the TBNoRE resource message when gf_ValidateTBExcelFileGotRE returns
                ' False for this entity and import code.
                If gf_ValidateTBExcelFileGotRE(sEntityCode, TBRawDataCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBNoRE")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try

                End If
                'Validate COA Mapping (Default COA Mapping with Company COA Mapping
                'Company Coa Mapping = Import file account code(Eg.TB AccSource) and 
                'mapped Standard COA Map TB COA Map code
                dgvDetail.Rows(intRow).Cells("Status").Value = "Validate COA Mapping with Effective COA Mapping"
                ' dstTemp is filled by the effective-mapping check and then passed on to the
                ' second call, which exports the report.
                dstTemp = New DataSet

                Dim iReturnCode As Integer
                iReturnCode = 0
                Dim strfilename As String
                strfilename = ""

                ' A False result means the check itself failed and is reported as
                ' NoEffectCOAonPeriod. A True result with iReturnCode above zero means mismatches
                ' were found, which is handled below.
                If pclsWProcessTB.gf_TBValideCOAMapEffectCOAMap(sEntityCode, sPeriodCode, dstTemp, iReturnCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("NoEffectCOAonPeriod")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try

                End If
                ' The report is exported while the transaction is still open, and only then rolled
                ' back. strfilename is filled by the export call and quoted in the Status text.
                If iReturnCode > 0 Then
                    '++++++++++++++++++++++++++++++
                    Dim textstrExportFileLocation As New FMerge_TextBox
                    ' Adds a trailing backslash to the folder. The text box only carries the
                    ' string into the export call and is never shown.
                    textstrExportFileLocation.Text = strExportLocation & "\"


                    pclsWProcessTB.gf_TBValideCOAMapEffectCOAMapSecond(sEntityCode, textstrExportFileLocation.Text, sPeriodCode, strfilename, dstTemp)
                    clsConnection.gf_RollbackTrans()
                    sTempCOAMapped = "System detected that the default COA mapping is different from Effective COA Mapping. " & ControlChars.NewLine & _
                                         "An error report has been exported to " & strfilename

                    dgvDetail.Rows(intRow).Cells("Status").Value = sTempCOAMapped
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try

                End If

                '+++++++++++++7.4.0 - Equity Movement Calculation++++++++++++++++++++++++++
                ''4.Compute Equity Movement then save to T_TrialBalanceMvmt_TBRawDataImport
                dgvDetail.Rows(intRow).Cells("Status").Value = "Compute Equity Movement"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 10
                dstEquityMovement = New DataSet
                ' A hidden grid is laid out by gf_IntializeForm so its columns match what
                ' gf_TBRawData_EquityTB and gf_SaveTBRawData_EquityTB expect. dstEquityMovement
                ' receives the computed movement.
                Dim dgvTempForm As New FMerge_DataGridViewEntry()
                pclsWProcessOBTB.gf_IntializeForm(Nothing, Nothing, dgvTempForm, Nothing, Nothing, Nothing)
                gf_TBRawData_EquityTB(sEntityCode, sPeriodCode, TBRawDataCode, dgvTempForm, False, True, sTBType, dstEquityMovement)

                '7.4.0-1)Added rule that to check Debit or Credit values should be not empty
                rowsEquity = dstEquityMovement.Tables(0).Select("Debit<>0 or Credit<>0", "COA_Code")

                ' Only rows with a non-zero Debit or Credit are kept, sorted by COA_Code. If none
                ' remain, nothing is saved and blnEquityMov stays False.
                If rowsEquity.Length > 0 Then
                    ' Rows are cleared and rebuilt so that index iC of the grid lines up with
                    ' rowsEquity(iC).
                    dgvTempForm.AllowUserToAddRows = True
                    dgvTempForm.Rows.Clear()
                    dgvTempForm.SuspendLayout()
                    Dim iC As Integer
                    For iC = 0 To rowsEquity.Length - 1
                        With dgvTempForm
                            .Rows.Add()
                            ' Cells 1 and 2 carry Fin_COA_Code in their Tag. Cell 2 and the
                            ' amounts are read by column ordinal (3, 1, 2), so they depend on the
                            ' column order of the returned table.
                            .Rows(iC).Cells(1).Value = clsExtended.IsDBStrNull(rowsEquity(iC).Item("COA_Code"))
                            .Rows(iC).Cells(1).Tag = clsExtended.IsDBStrNull(rowsEquity(iC).Item("Fin_COA_Code"))
                            .Rows(iC).Cells(2).Value = rowsEquity(iC).Item(3).ToString()
                            .Rows(iC).Cells(2).Tag = clsExtended.IsDBStrNull(rowsEquity(iC).Item("Fin_COA_Code"))
                            ' FormatNumber rounds to five decimals, so 1234.567891 becomes
                            ' 1,234.56789 before gf_NumBoxFormatNumber is applied.
                            .Rows(iC).Cells(3).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(clsExtended.IsDBNumberNull(rowsEquity(iC).Item(1).ToString()), 5))
                            .Rows(iC).Cells(4).Value = clsExtend.gf_NumBoxFormatNumber(FormatNumber(clsExtended.IsDBNumberNull(rowsEquity(iC).Item(2).ToString()), 5))

                        End With
                    Next

                    ' Records that equity movement exists, and gf_UpdateTBRawDataMain later stores
                    ' this flag on the header.
                    blnEquityMov = True
                    dgvTempForm.ResumeLayout()


                    If gf_SaveTBRawData_EquityTB(TBRawDataCode, dgvTempForm) = False Then
                        clsConnection.gf_RollbackTrans()
                        dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sErrorMsg <> "", sErrorMsg, clsError.resourcesError.GetString("TBRawDataImportFailed"))
                        dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                        blnSuccess = False
                        Exit Try
                    End If
                End If
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                ''5.Programming checks all COA's in the T_TrialBalanceMvmt_Group are mapped to T_COAMap table
                '7.3.0
                '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                Dim blnAcq As Boolean
                blnAcq = False
                ' Pre-acquisition equity is saved only when the type is exactly "TB" (a
                ' case-sensitive compare) and gf_GotAcqTB reports an acquisition TB for the entity
                ' and period.
                If sTBType = "TB" Then
                    blnAcq = pclsWProcessOBTB.gf_GotAcqTB(sEntityCode, sPeriodCode)
                    If blnAcq = True Then
                        If gf_SaveTBRawData_Equity_PreAcq(sEntityCode, sPeriodCode, TBRawDataCode) = False Then
                            clsConnection.gf_RollbackTrans()
                            dgvDetail.Rows(intRow).Cells("Status").Value = IIf(sErrorMsg <> "", sErrorMsg, clsError.resourcesError.GetString("TBRawDataImportFailed"))
                            dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                            blnSuccess = False
                            Exit Try
                        End If
                    End If
                End If
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                ''6.Programming validates columns
                '1)Total Debit == Total Credit in the import Raw Data
                '2)Total Debit/Credit of T_TrialBalanceMvmt_Group with Remaining Debit/Credit of T_TrialBalanceMvmt_Main, and 
                ' Total Debit/Credit of T_TrialBalanceMvmt_TBRawDataImport must not greater than one NRV
                dgvDetail.Rows(intRow).Cells("Status").Value = "Verify imported TB Raw Data"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 4
                ' Checks the raw data under this import code. A False result is reported as an
                ' unbalanced import.
                If ValidationImportTB(TBRawDataCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("ImportedTBRawDataNotBalance")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try
                End If

                ''7.Update L5L4 in Financial statement setup to T_TrialBalanceMvmt_Main
                dgvDetail.Rows(intRow).Cells("Status").Value = "Update L5L4 information to table"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 4
                ' Writes the L5L4 information for the entity onto the rows of this import.
                If gf_UpdateTrialBalanceL5L4(sEntityCode, TBRawDataCode) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBRawDataImportFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try
                End If

                ''8.Update Import Raw Data information to T_TrialBalanceMvmt_Import
                dgvDetail.Rows(intRow).Cells("Status").Value = "Update TB Raw Data information"
                dgvDetail.Rows(intRow).Cells("Progress").Value += 2
                ' The header was inserted with all flags False, and this call writes the real
                ' flags and the remarks back onto it.
                If gf_UpdateTBRawDataMain(TBRawDataCode, blnMissingCOAMap, blnAddCOAMap, blnEquityMov, sRemarks) = False Then
                    clsConnection.gf_RollbackTrans()
                    dgvDetail.Rows(intRow).Cells("Status").Value = clsError.resourcesError.GetString("TBRawDataImportFailed")
                    dgvDetail.Rows(intRow).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
                    blnSuccess = False
                    Exit Try
                End If
                clsConnection.gf_CommitTrans()
            End If
        Catch ex As Exception
            ' Any exception undoes the whole import. Status then shows the raw exception text,
            ' without the yellow colour.
            clsConnection.gf_RollbackTrans()
            dgvDetail.Rows(intRow).Cells("Status").Value = ex.Message.ToString
            blnSuccess = False
        Finally

        End Try


        Return blnSuccess
    End Function
    ''' <summary>
    ''' Returns False when any imported account for the current group and entity has a Trx_COAMap
    ''' entry with Fin_COA_Code 0 or NULL. The offending codes and descriptions are copied into the
    ''' ErrorList table, and an exception also gives False.
    ''' </summary>
    Private Function gf_TBValidation(ByRef sEntityCode As String) As Boolean
        Dim dtTable As DataTable
        Dim dstRecords As DataSet
        Dim strSql As String
        Dim iIndex As Integer
        Dim drow As DataRow
        Try
            gf_TBValidation = True
            dstRecords = New DataSet
            dtTable = New DataTable("ErrorList")

            dtTable.Rows.Clear()
            dtTable.Columns.Clear()

            dtTable.Columns.Add("Code", GetType(String))
            dtTable.Columns.Add("Description", GetType(String))


            ' Single quotes in the entity code are doubled, so a value of O'B becomes O''B inside
            ' the literal. GroupId is inserted as it stands.
            strSql = "SELECT A.AccSource, A.Description " & _
                        "FROM Trx_COAImport_TB A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_COAMap B WITH (NOLOCK) ON " & _
                        "     A.AccSource = B.AccSource AND A.EntityCode = B.EntityCode " & _
                        "WHERE A.GroupCode= '" & clsData.GroupId & "' " & _
                        "AND B.GroupCode='" & clsData.GroupId & "' " & _
                        "AND       A.EntityCode= '" & Replace(sEntityCode, "'", "''") & "' " & _
                      "AND       B.EntityCode='" & Replace(sEntityCode, "'", "''") & "' " & _
                      "AND (B.Fin_COA_Code=0 OR B.Fin_COA_Code IS NULL)"

            dstRecords = clsConnection.gf_ExecuteDataset(strSql)

            With dstRecords.Tables(0)
                If .Rows.Count > 0 Then
                    For iIndex = 0 To .Rows.Count - 1
                        drow = dtTable.NewRow
                        drow("Code") = .Rows(iIndex).Item("AccSource")
                        drow("Description") = .Rows(iIndex).Item("Description")
                        dtTable.Rows.Add(drow)
                    Next
                    ' One unmapped row is enough to fail the whole check.
                    gf_TBValidation = False
                End If
            End With
            Return gf_TBValidation
        Catch ex As Exception
            gf_TBValidation = False
            gclsError.gf_ErrorHandler(ex, True)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs Movement_TBRawDataImport_Delete with group, entity and period as Int parameters. The
    ''' entity and period strings are converted when the command runs, so a non-numeric value
    ''' throws, is handled, and gives False.
    ''' </summary>
    Private Function gf_ClearDuplicateTB(ByRef sEntityCode As String, ByRef sPeriodCode As String) As Boolean
        Dim param1 As SqlParameter
        Dim param2 As SqlParameter
        Dim param3 As SqlParameter
        Dim strPName As String
        Try

            strPName = "Movement_TBRawDataImport_Delete"
            param1 = New SqlParameter("@GroupCode", SqlDbType.Int)
            param2 = New SqlParameter("@EntityCode", SqlDbType.Int)
            param3 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            ' Lets the UI process pending messages so the grid's Status and Progress changes can
            ' repaint during the work.
            System.Windows.Forms.Application.DoEvents()
            param1.Value = clsData.GroupId
            param2.Value = sEntityCode
            param3.Value = sPeriodCode

            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strPName, param1, param2, param3)
            Return True


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Works in two phases: one header insert returns the new import code through an output
    ''' parameter, then one stored-procedure call inserts each dataset row. Rows must have COA,
    ''' Level4, Debit and Credit columns. Returns True unless an exception occurs, and rows inserted
    ''' before a failure are left for the caller's rollback.
    ''' </summary>
    Public Function gf_ImportTBRawData(ByRef sFin_TBRawData_Import_Code As String, ByRef sEntityCode As String, ByRef sPeriodCode As String, ByRef TBDataset As DataSet, ByRef sTBType As String, ByRef sFileName As String, ByRef sRemarks As String) As Boolean
        Dim paramSource As SqlParameter
        Dim paramSourceDesc As SqlParameter
        Dim paramDebit As SqlParameter
        Dim paramCredit As SqlParameter
        Dim paramFin_Save_COA_Code As SqlParameter
        Dim parGroupCode As SqlParameter
        Dim parEntityCode As SqlParameter
        Dim parPeriodCode As SqlParameter
        Dim parImportVersion As SqlParameter
        Dim parMissingCOAMap As SqlParameter
        Dim parAddCOAMap As SqlParameter
        Dim parEquityMov As SqlParameter
        Dim parRemarks As SqlParameter

        Dim paramReturnCode As SqlParameter
        Dim parFin_TBRawData_Import_Code As SqlParameter
        Dim parTBType As SqlParameter

        Dim strPName As String
        Dim intRow As Integer
        Try
            gf_ImportTBRawData = True


            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parEntityCode = New SqlParameter("@EntityCode", SqlDbType.Int)
            parPeriodCode = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            parImportVersion = New SqlParameter("@ImportVersion", SqlDbType.Int)
            parMissingCOAMap = New SqlParameter("@blnMissingCOAMap", SqlDbType.Bit)
            parAddCOAMap = New SqlParameter("@blnAddCOAMap", SqlDbType.Bit)
            parEquityMov = New SqlParameter("@blnEquityMov", SqlDbType.Bit)
            parTBType = New SqlParameter("@TBType", SqlDbType.NVarChar, 20)
            parRemarks = New SqlParameter("@Remarks", SqlDbType.NVarChar, 500)
            paramReturnCode = New SqlParameter("@Fin_TBRawData_Import_ReturnCode", SqlDbType.Int)

            System.Windows.Forms.Application.DoEvents()

            gf_ImportTBRawData = True
            '1)firstly insert the TB audit trails into T_TrialBalanceMvmt_Import
            strPName = "Finproc_Trx_TBRawData_Import_Main_Insert"
            parGroupCode.Value = clsData.GroupId
            parEntityCode.Value = sEntityCode
            parPeriodCode.Value = sPeriodCode
            ' The import version is fixed at 100. The three flags start False and are overwritten
            ' in step 8 of gf_SaveRecord.
            parImportVersion.Value = 100
            parMissingCOAMap.Value = False
            parAddCOAMap.Value = False
            parEquityMov.Value = False
            parTBType.Value = sTBType
            parRemarks.Value = sRemarks
            paramReturnCode.Direction = ParameterDirection.Output


            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strPName, parGroupCode, parEntityCode, parPeriodCode, parImportVersion, parMissingCOAMap, parAddCOAMap, parEquityMov, paramReturnCode, parTBType, parRemarks)
            ' The integer output value is stored as a string and becomes the ByRef import code
            ' used by the caller.
            sFin_TBRawData_Import_Code = paramReturnCode.Value


            '2) Next Insert Raw Data Values
            parFin_TBRawData_Import_Code = New SqlParameter("@Fin_TBRawData_Import_Code", SqlDbType.Int)
            ' The line parameters are created once and reused for every row, and only their Value
            ' changes per call.
            paramSource = New SqlParameter("@AccSource", SqlDbType.NVarChar, 100)
            paramSourceDesc = New SqlParameter("@AccSourceSaveDesc", SqlDbType.NVarChar, 100)
            paramDebit = New SqlParameter("@Debit", SqlDbType.Decimal)
            paramCredit = New SqlParameter("@Credit", SqlDbType.Decimal)
            paramFin_Save_COA_Code = New SqlParameter("@Fin_Save_COA_Code", SqlDbType.Int)

            parFin_TBRawData_Import_Code.Value = sFin_TBRawData_Import_Code
            With TBDataset.Tables(0)
                For intRow = 0 To .Rows.Count - 1
                    System.Windows.Forms.Application.DoEvents()

                    gf_ImportTBRawData = True
                    strPName = "Finproc_Trx_TBRawData_Import_TB_Insert"
                    ' Null cells are normalised through the clsExtended helpers before being sent.
                    paramSource.Value = clsExtended.IsDBStrNull(.Rows(intRow).Item("COA"))
                    paramSourceDesc.Value = clsExtended.IsDBStrNull(.Rows(intRow).Item("Level4"))
                    paramDebit.Value = clsExtended.IsDBNumberNull(.Rows(intRow).Item("Debit"))
                    paramCredit.Value = clsExtended.IsDBNumberNull(.Rows(intRow).Item("Credit"))
                    ' Each line is saved with Fin_Save_COA_Code 0, meaning no chart-of-accounts
                    ' code is set at this stage.
                    paramFin_Save_COA_Code.Value = 0


                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, strPName, parFin_TBRawData_Import_Code, paramSource, paramSourceDesc, paramDebit, paramCredit, paramFin_Save_COA_Code)
                Next
            End With
        Catch ex As Exception
            ' Any exception, in either the header or a line insert, reports the error and returns
            ' False.
            gf_ImportTBRawData = False
            gclsError.gf_ErrorHandler(ex, True)
        Finally
        End Try
    End Function
End Class
