' Checks cash flow entry input before saving it. The public overloads chain in a fixed order: the
' lookup fields, then a duplicate check against Trx_CashFlow_Main, then the entry grids and the
' increase/decrease fields, then the year lock and the period lock of the stored record. Problems
' are marked through the caller's ErrorProvider or each cell's ErrorText, and the tab holding the
' offending input is selected. Exceptions are passed to gclsError and the check returns False.
Imports System.Data.SqlClient
Imports System.Windows.forms
Imports DrateTix
Imports System.text
Imports Microsoft.office.interop
Imports FMergeBusiness.clsReportHard


Partial Public Class clsCashFlowStatement
    Inherits clsData
    'Corresponding Class
    Private clsCOA_LevelFour As New clsCOA_LevelFour

    Private pclsRptCFEntryReconciliationSupporting As New clsRptCFEntryReconciliationSupporting
    Private pclsPeriod As New clsPeriod
    'Input Variable & Parameter
    Public pgTransactionCashFlowYearType As String

    'Evaluated Variable
    Private gclsReport As New MelbeTor.clsReportView
    ''' <summary>
    ''' The export tables below are added to this DataSet as the object is built, in declaration
    ''' order, so they live and are cleared together with it; Tables.Add throws if a name repeats
    ''' within the set.
    ''' </summary>
    Private lDSExport As New DataSet("DsExport")
    Private dtExportRecon As DataTable = lDSExport.Tables.Add("dtExportRecon")
    Private dtExportBegin As DataTable = lDSExport.Tables.Add("dtExportBegin")
    Private dtExportCFMov As DataTable = lDSExport.Tables.Add("dtExportCFMov")
    Private dtExportCFTrf As DataTable = lDSExport.Tables.Add("dtExportCFTrf")
    Private dtExportCFNonCash As DataTable = lDSExport.Tables.Add("dtExportCFNonCash")
    Private dtExportCFNCIAcq As DataTable = lDSExport.Tables.Add("dtExportCFNCIAcq")
    Private dtExportForex As DataTable = lDSExport.Tables.Add("dtExportForex")
    Private dtExportEnd As DataTable = lDSExport.Tables.Add("dtExportEnd")
    Private lngMessage As MsgBoxResult

#Region "gf_IntializeForm OVERRIDES"
    ''' <summary>
    ''' These overrides have empty bodies, so each Boolean one returns the default False and
    ''' gf_RetrieveRecord returns Nothing.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As Dataset
        Return Nothing
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region

#Region " gf_Validate CASH FLOW UPDATE"
    ''' <summary>
    ''' Full check run before saving a cash flow record. sFinCashFlowCode is the code of the record
    ''' being edited, or empty for a new one; it lets the duplicate and lock checks ignore or locate
    ''' that record. The result starts True and any failed step sets it False.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboMainCat As FMerge_LookUp, _
                                ByRef cboSubCat As FMerge_LookUp, _
                                ByRef dgvCashFlowMovement As FMerge_DataGridViewEntry, _
                                ByRef dgvTransferInOut As FMerge_DataGridViewEntry, _
                                ByRef dgvNonCashIncome As FMerge_DataGridViewEntry, _
                                ByRef cboCashFlowHeader As FMerge_LookUp, _
                                ByRef cboTransactionDesc As FMerge_LookUp, _
                                ByRef txtAmount As DrateTix.FMerge_NumberBox, _
                                ByRef tabCashFlowInput As TabControl, _
                                ByRef dgvMIAcqDisp As FMerge_DataGridViewEntry, _
                                ByRef sFinCashFlowCode As String
                                ) As Boolean
        Try
            ErrorProvider.Clear()
            gf_Validate = True

            ' Required lookups come first, so the duplicate query below never runs with an empty
            ' period, category or group/entity selection.
            If gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, _
                            cboMainCat, cboSubCat) = False Then
                gf_Validate = False : Exit Function
            End If

            ' Duplicate check on the same group/entity, sub category and period; with a non-empty
            ' code the current record is excluded from the match.
            If gf_Validate(ErrorProvider, cboPeriod, cboGroup, cboEntity, _
                            cboMainCat, cboSubCat, sFinCashFlowCode) = False Then
                gf_Validate = False : Exit Function
            End If

            Dim lngLoop As Integer
            Dim lngCounter As Integer

            lngCounter = 0

            With dgvCashFlowMovement
                If .Rows.Count > 0 Then
                    For lngLoop = 0 To .Rows.Count - 1
                        ' Markers from an earlier run are cleared first so only the current errors
                        ' remain on the grid.
                        .Rows(lngLoop).Cells(0).ErrorText = ""
                        .Rows(lngLoop).Cells(1).ErrorText = ""
                    Next

                    For lngLoop = 0 To .Rows.Count - 1
                        ' In this grid Cells(0).Tag holds the header key, Cells(1) the transaction
                        ' description and Cells(2) the amount. A header without a description is
                        ' an error, and any non-zero amount needs both. For example, a row with
                        ' amount 500 and neither field set adds 2 to the counter; a row with a
                        ' header and amount but no description adds 2 as well, since both checks
                        ' fire on cell 1.
                        If clsExtended.IsDBStrNull(.Rows(lngLoop).Cells(0).Tag) <> "" Then
                            If clsExtended.IsDBStrNull(.Rows(lngLoop).Cells(1).Value) = "" Then
                                .Rows(lngLoop).Cells(1).ErrorText = clsError.resourcesError.GetString("InvalidCFTransactionDesc")
                                lngCounter = lngCounter + 1
                            End If
                        End If

                        If clsExtended.IsDBNumberNull(.Rows(lngLoop).Cells(2).Value) <> 0 Then
                            If clsExtended.IsDBStrNull(.Rows(lngLoop).Cells(0).Tag) = "" Then
                                .Rows(lngLoop).Cells(0).ErrorText = clsError.resourcesError.GetString("InvalidCFHeader")
                                lngCounter = lngCounter + 1
                            End If

                            If clsExtended.IsDBStrNull(.Rows(lngLoop).Cells(1).Value) = "" Then
                                .Rows(lngLoop).Cells(1).ErrorText = clsError.resourcesError.GetString("InvalidCFTransactionDesc")
                                lngCounter = lngCounter + 1
                            End If
                        End If
                    Next
                End If
            End With

            ' All rows are scanned before returning, so every bad cell shows its marker at once,
            ' and only then does the movement tab come to the front.
            If lngCounter <> 0 Then
                tabCashFlowInput.SelectTab("tabpCashFlowMovement")
                gf_Validate = False : Exit Function
            End If

            ' The counter is reused as a flag that some row was entered in the transfer, non-cash
            ' or acquisition grids. A row counts when its first two cells are non-empty and its
            ' amount text is neither empty nor "0.00". The test is on text, so an amount shown as
            ' "0" still counts as entered.
            lngCounter = 0
            With dgvTransferInOut
                If .Rows.Count > 0 Then
                    For lngLoop = 0 To .Rows.Count - 1
                        If .Rows(lngLoop).Cells(0).Value <> "" And .Rows(lngLoop).Cells(1).Value <> "" And (CStr(.Rows(lngLoop).Cells(2).Value) <> "" And CStr(.Rows(lngLoop).Cells(2).Value) <> "0.00") Then
                            lngCounter = 1

                        End If
                    Next
                End If
            End With

            With dgvNonCashIncome
                If .Rows.Count > 0 Then
                    For lngLoop = 0 To .Rows.Count - 1
                        If .Rows(lngLoop).Cells(0).Value <> "" And .Rows(lngLoop).Cells(1).Value <> "" And (CStr(.Rows(lngLoop).Cells(2).Value) <> "" And CStr(.Rows(lngLoop).Cells(2).Value) <> "0.00") Then
                            lngCounter = 1
                        End If
                    Next
                End If
            End With

            With dgvMIAcqDisp
                If .Rows.Count > 0 Then
                    For lngLoop = 0 To .Rows.Count - 1
                        If .Rows(lngLoop).Cells(0).Value <> "" And .Rows(lngLoop).Cells(1).Value <> "" And (CStr(.Rows(lngLoop).Cells(2).Value) <> "" And CStr(.Rows(lngLoop).Cells(2).Value) <> "0.00") Then
                            lngCounter = 1
                        End If
                    Next
                End If
            End With

            ' With no qualifying row in those grids and both the header and description blank,
            ' there is nothing to save. The result is set False but the method does not exit, so
            ' the later checks still run and may show their own messages.
            If lngCounter = 0 And cboCashFlowHeader.Text.Trim = "" And cboTransactionDesc.Text.Trim = "" Then
                tabCashFlowInput.SelectTab("tabpCashFlowMovement")
                gclsError.gf_ErrorHandler("InvalidCF", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                gf_Validate = False 'meaning can't save
            End If

            ' A non-zero amount on the increase/decrease tab needs both a header and a transaction
            ' description. The first one missing is flagged, and its tab is selected.
            If txtAmount.Text <> 0 Then
                If cboCashFlowHeader.Text.Trim = "" Then
                    ErrorProvider.SetError(cboCashFlowHeader, clsError.resourcesError.GetString("InvalidCFHeader"))
                    gf_Validate = False
                    tabCashFlowInput.SelectTab("tabpIncreaseDecrease")
                    Exit Function
                End If
                If cboTransactionDesc.Text.Trim = "" Then
                    ErrorProvider.SetError(cboTransactionDesc, clsError.resourcesError.GetString("InvalidCFTransactionDesc"))
                    gf_Validate = False
                    tabCashFlowInput.SelectTab("tabpIncreaseDecrease")
                    Exit Function
                End If
            End If


            ' The selected period must not be year-locked, as judged by gf_ValidateYearLock.
            If gf_ValidateYearLock(ErrorProvider, cboPeriod) = False Then
                gf_Validate = False : Exit Function
            End If

            ' The period already stored for an edited record is checked too, with bIsDelete False,
            ' so a record cannot be moved out of a locked period.
            If gf_ValidateRecord(ErrorProvider, sFinCashFlowCode, False, cboPeriod) = False Then
                gf_Validate = False : Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function
#End Region

#Region "gf_Validate Cash Flow Entry Setup"

    ''' <summary>
    ''' Required lookup checks in a fixed order: period, group or entity, main category, sub
    ''' category. It stops at the first empty one, so at most one marker is shown per call.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboMainCat As FMerge_LookUp, _
                                ByRef cboSubCat As FMerge_LookUp) As Boolean

        Try
            ErrorProvider.Clear()
            gf_Validate = True

            If cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidCFPeriod"))
                gf_Validate = False
                Exit Function
            End If

            ' Either a group or an entity is enough; an error is flagged only when both are blank,
            ' and it is placed on the group lookup.
            If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidCFGroup"))
                gf_Validate = False
                Exit Function
            End If

            If cboMainCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboMainCat, clsError.resourcesError.GetString("InvalidCFMainCat"))
                gf_Validate = False
                Exit Function
            End If


            If cboSubCat.Text.Trim = "" Then
                ErrorProvider.SetError(cboSubCat, clsError.resourcesError.GetString("InvalidCFSubCat"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Reports False when Trx_CashFlow_Main already holds a record for the same company, group or
    ''' entity, sub category and period.
    ''' </summary>
    Private Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, _
                                ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboGroup As FMerge_LookUp, _
                                ByRef cboEntity As FMerge_LookUp, _
                                ByRef cboMainCat As FMerge_LookUp, _
                                ByRef cboSubCat As FMerge_LookUp, _
                                ByRef sFinCashFlowCode As String) As Boolean

        Try
            gf_Validate = True

            Dim sSql As String
            Dim ds As DataSet
            Dim dt As DataTable

            ' A group entry is stored with its subgroup code and entity 0, and an entity entry
            ' with subgroup 0 and its entity code. ISNULL(...,0) on both sides makes a NULL column
            ' match 0, so the two kinds never collide.
            If cboGroup.Text <> "" Then 'group validation
                sSql = "SELECT * FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                       "      ISNULL(SubGroup_Code,0) = ISNULL(" & cboGroup.Text("Fin_Entity_Main_Code") & ",0) AND " & _
                       "      ISNULL(Entity_Code,0) = ISNULL(" & 0 & ",0) AND " & _
                       "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' AND " & _
                       "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            Else 'entity validation
                sSql = "SELECT * FROM Trx_CashFlow_Main WITH (NOLOCK) WHERE GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' AND " & _
                       "      ISNULL(SubGroup_Code,0) = ISNULL(" & 0 & ",0) AND " & _
                       "      ISNULL(Entity_Code,0) = ISNULL(" & cboEntity.Text("Fin_Entity_Main_Code") & ",0) AND " & _
                       "      Fin_SubCategoryCode = '" & Replace(cboSubCat.Text("Fin_SubCategoryCode"), "'", "''") & "' AND " & _
                       "      Fin_Period_Code = '" & Replace(cboPeriod.Text("Fin_Period_Code"), "'", "''") & "'"
            End If


            ' When editing, the record's own code is excluded so it is not reported as its own
            ' duplicate. An empty code means a new record, and every match counts.
            If sFinCashFlowCode <> "" Then
                sSql = sSql & " AND Fin_CashFlowCode <> '" & Replace(sFinCashFlowCode, "'", "''") & "'"
            End If

            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    dt = .Tables(0)
                    ' Any matching row means the combination is taken, so every lookup that forms
                    ' the key is flagged.
                    If dt.Rows.Count > 0 Then
                        ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboEntity, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboPeriod, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboMainCat, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        ErrorProvider.SetError(cboSubCat, clsError.resourcesError.GetString("InvalidDuplicateRecords"))
                        gf_Validate = False
                        Exit Function
                    End If
                    dt = Nothing
                End If
            End With

            ds = Nothing

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_Validate = False
        End Try
    End Function

#End Region

#Region "gf_ValidateRecord"
    ''' <summary>
    ''' Looks up the period stored for sFinCode and asks clsData.gf_ValidateYearLockRecord whether
    ''' that period allows the change. bIsDelete tells that check whether the change is a delete.
    ''' Any message it writes back through sErrorMessage is shown on cboPeriod.
    ''' </summary>
    Public Function gf_ValidateRecord(ByRef ErrorProvider As ErrorProvider, _
                                      ByRef sFinCode As String, _
                                      ByRef bIsDelete As Boolean, _
                                      ByRef cboPeriod As FMerge_LookUp) As Boolean
        Try
            gf_ValidateRecord = True

            ' An empty code means the record has not been saved yet, so there is no stored period
            ' to check and the result stays True.
            If sFinCode = "" Then
                Exit Function
            End If

            Dim sSql As String
            Dim dsMain As New DataSet
            Dim dtMain As DataTable
            Dim sErrorMessage As String
            ' If no row is found for the code, the lock check receives "0" as the period.
            Dim sPeriod As String = "0"

            sSql = "SELECT Fin_Period_Code FROM Trx_CashFlow_Main A WITH (NOLOCK) " & _
                   "WHERE A.GroupCode = '" & Replace(gCompanyCode, "'", "''") & "' " & _
                   "AND Fin_CashFlowCode = '" & Replace(sFinCode, "'", "''") & "'"
            dsMain = clsConnection.gf_ExecuteDataset(sSql)
            With dsMain
                If .Tables.Count > 0 Then
                    dtMain = .Tables(0)
                    If dtMain.Rows.Count > 0 Then
                        sPeriod = dtMain.Rows(0)("Fin_Period_Code")
                    End If
                    dtMain = Nothing
                End If
            End With
            dsMain = Nothing

            sErrorMessage = ""  'VALIDATE DATA
            ' sErrorMessage is reset first, so a failed check shows only the text this call sets.
            If clsData.gf_ValidateYearLockRecord(sPeriod, bIsDelete, False, sErrorMessage) = False Then
                ErrorProvider.SetError(cboPeriod, sErrorMessage)
                gf_ValidateRecord = False
                Exit Function
            End If


        Catch ex As Exception
            ' Any exception is reported through gclsError and the record is treated as not valid.
            gclsError.gf_ErrorHandler(ex, True)
            gf_ValidateRecord = False
        End Try
    End Function

#End Region
End Class
