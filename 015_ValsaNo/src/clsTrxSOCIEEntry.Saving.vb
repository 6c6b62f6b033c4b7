' Saves one SOCIE entry: a header row written by an insert or update stored procedure, then its
' detail rows from four grids and one total box, all between gf_BeginTrans and either
' gf_CommitTrans or gf_RollbackTrans. On an update, the stored header is read back first so that a
' change description can go into the audit trail, and gf_DeleteRecord runs before anything is
' rewritten. The header code held in spara7 is handed to each pf_Save helper in turn. Each helper
' catches its own exceptions, reports them through gclsError and returns False, and the caller
' then rolls back.
Imports FMergeBusiness.clsConnection
Imports DrateTix

Imports System.Drawing
Imports System.Windows.Forms
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient

Partial Public Class clsTrxSOCIEEntry
    Inherits FMergeBusiness.clsData

#Region "Save Record"

    ''' <summary>
    ''' An empty sFinCode means a new entry; any other value is the existing header code to update.
    ''' The method returns True only after the audit row, the header and all five detail saves
    ''' succeed and the transaction commits. Every early exit leaves the return value False.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef sFinCode As String, _
                                  ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                 ByRef cboPeriod As FMerge_LookUp, _
                                ByRef cboMainCat As FMerge_LookUp, ByRef cboSubCategory As FMerge_LookUp, _
                                ByRef dgvOCITranx As FMerge_DataGridViewEntry, ByRef dgvSOCIETranx As FMerge_DataGridViewEntry, _
                                ByRef txtPLTotal As FMerge_NumberBox, ByRef dgvPYAdj As FMerge_DataGridViewEntry, _
                                ByRef dgvTransfer As FMerge_DataGridViewEntry, ByRef sFormName As String) As Boolean

        Dim sAction As String = ""
        Dim sValueTemp As String = ""
        ' These sOld pairs are filled only by gf_RetrieveRecord on the update path. On insert they
        ' stay empty, and they serve only to build the audit change text in sValueTemp.
        Dim sOldPeriodCode As String = ""
        Dim sOldPeriod As String = ""
        Dim sOldMainCatCode As String = ""
        Dim sOldMainCat As String = ""
        Dim sOldSubCatCode As String = ""
        Dim sOldSubCat As String = ""
        Dim sOldSubGroupCode As String = ""
        Dim sOldSubGroup As String = ""
        Dim sOldEntityCode As String = ""
        Dim sOldEntity As String = ""
        Dim spara1 As SqlParameter
        Dim spara2 As SqlParameter
        Dim spara3 As SqlParameter
        Dim spara4 As SqlParameter
        Dim spara5 As SqlParameter
        Dim spara6 As SqlParameter
        Dim spara7 As SqlParameter
        Dim sSPName As String

        Try

            ' The same seven parameter objects serve both paths. spara7 is an output parameter on
            ' insert; on update it is replaced by an input parameter that carries the existing
            ' code.
            spara1 = New SqlParameter("@Fin_Period_Code", SqlDbType.Int)
            spara2 = New SqlParameter("@GroupCode", SqlDbType.Int)
            spara3 = New SqlParameter("@SubGroupCode", SqlDbType.Int)
            spara4 = New SqlParameter("@EntityCode", SqlDbType.NVarChar)
            spara5 = New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.NVarChar)
            spara6 = New SqlParameter("@LoginID", SqlDbType.Int)
            spara7 = New SqlParameter("@Fin_SOCIE_CodeReturn", SqlDbType.Int)

            ' The sub-category code is read once and used twice: for the change comparison and for
            ' spara5.
            Dim sSubCatCode As String = cboSubCategory.Text("Fin_SOCIE_SubCategoryCode")
            'Begin Transaction
            gf_BeginTrans()

            ' Insert path. The output direction lets the insert procedure return the new header
            ' code in spara7.Value, which the detail saves below then use.
            If sFinCode = "" Then ' Save Data
                sSPName = "Finproc_Trx_SOCIE_MainInsert"
                spara7.Direction = ParameterDirection.Output
                spara7.Value = ""
                spara7.Value = 0
                sAction = "Insert"
            Else ' Update data
                ' Reads the header as it is stored now. If no row matches, the old values stay
                ' empty, so every comparison below counts as a change.
                Call gf_RetrieveRecord(sFinCode, sOldPeriodCode, sOldPeriod, sOldMainCatCode, sOldMainCat, _
                                       sOldSubCatCode, sOldSubCat, sOldSubGroupCode, sOldSubGroup, sOldEntityCode, sOldEntity)

                ' The period codes are compared as strings. For example, stored "12" against
                ' selected "13" gives one line: Transaction period has been change from "<old
                ' period>" to "<new period text>".
                If sOldPeriodCode <> cboPeriod.Text("Fin_Period_Code") Then _
                    sValueTemp = "Transaction period has been change from """ & sOldPeriod & """ to """ & cboPeriod.Text & """"
                ' Each further change line is joined to the previous text with vbNewLine, so the
                ' audit text holds one line per kind of change.
                If sOldSubCatCode <> sSubCatCode Then
                    If sValueTemp <> "" Then sValueTemp = sValueTemp & vbNewLine
                    sValueTemp = sValueTemp & "Cash flow sub-category has been change from """ & sOldSubCat & """ to """ & cboSubCategory.Text & """"
                End If

                ' The "0" defaults match the ISNULL(...,0) in the retrieval query. An empty group
                ' or entity lookup therefore compares equal to a stored null and is not logged as
                ' a change.
                Dim sGroupCode As String = "0"
                Dim sEntityCode As String = "0"

                If cboGroup.Text.Trim <> "" Then _
                    sGroupCode = cboGroup.Text("Fin_Entity_Main_Code")
                If cboEntity.Text.Trim <> "" Then _
                    sEntityCode = cboEntity.Text("FIn_Entity_Main_Code")

                ' A change to either the group or the entity produces one combined sentence. For
                ' example, old sub group "A" with a newly chosen entity "X" gives: Sub group "A"
                ' has change to entity "X".
                If sGroupCode <> sOldSubGroupCode Or sEntityCode <> sOldEntityCode Then

                    If sValueTemp <> "" Then sValueTemp = sValueTemp & vbNewLine

                    If sOldSubGroup <> "" Then sValueTemp = sValueTemp & "Sub group """ & sOldSubGroup & """ has change to "
                    If sOldEntity <> "" Then sValueTemp = sValueTemp & "Entity """ & sOldEntity & """ has change to "

                    If cboGroup.Text.Trim <> "" Then sValueTemp = sValueTemp & "sub group """ & cboGroup.Text.Trim & """"
                    If cboEntity.Text.Trim <> "" Then sValueTemp = sValueTemp & "entity """ & cboEntity.Text.Trim & """"

                End If

                sSPName = "Finproc_Trx_SOCIE_MainUpdate"

                ' The output parameter is replaced with an input @Fin_SOCIE_Code that holds the
                ' existing code. The helpers below therefore write their detail rows under the
                ' same code.
                spara7 = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
                spara7.Value = sFinCode
                ' Existing data for this code is removed inside the open transaction before the
                ' header and details are written again. If removal fails, the method rolls back
                ' and returns its default False.
                If Not gf_DeleteRecord(sFinCode, False, sFormName) Then
                    gf_RollbackTrans()
                    Exit Function
                End If

                sAction = "Update"
            End If
            ' These values come straight from the lookups, not from the sGroupCode and sEntityCode
            ' defaults set in the update branch, and they apply to both paths.
            spara1.Value = cboPeriod.Text("Fin_Period_Code")
            spara2.Value = GroupId
            spara3.Value = cboGroup.Text("FIn_Entity_Main_Code")
            spara4.Value = cboEntity.Text("FIn_Entity_Main_Code")
            spara5.Value = sSubCatCode
            spara6.Value = LoginId


            ' gs_RetrieveFinancialYearNPeriod fills these from the chosen period code. They are
            ' used only for the audit row.
            Dim sFinYear As String = ""
            Dim sFiscalPeriod As String = ""

            'retrieve financial year and period
            gs_RetrieveFinancialYearNPeriod(spara1.Value, sFinYear, sFiscalPeriod)

            'insert audit trial for main file
            If Not gf_AuditTrialInsert(sFormName, "", "", "", "", "", "", cboGroup.Text.Trim, cboEntity.Text.Trim, _
                                       cboMainCat.Text.Trim, cboSubCategory.Text.Trim, sFinYear, sFiscalPeriod, _
                                       sValueTemp, sAction, True, "") Then
                ' A failed audit insert stops the save before the header procedure runs.
                gf_RollbackTrans()
                gf_SaveRecord = False
                Exit Function
            End If
            ' Writes the header. On insert this fills spara7.Value with the new code that the
            ' detail saves need, which is why it must run before them. An exception from this call
            ' goes to the Catch, which rolls back.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                      sSPName, _
                                      spara1, _
                                      spara2, _
                                      spara3, _
                                      spara4, _
                                      spara5, _
                                      spara6, _
                                      spara7)

            'save each tab
            If Not pf_SaveOCITranx(spara7.Value, dgvOCITranx) Then
                ' The detail sections are saved in a fixed order, and the first one that returns
                ' False rolls back everything written in this transaction so far.
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveSOCIETranx(spara7.Value, dgvSOCIETranx) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveSOCIEPL(spara7.Value, txtPLTotal) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SavePYAdj(spara7.Value, dgvPYAdj) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            If Not pf_SaveSOCIETransfer(spara7.Value, dgvTransfer) Then
                gf_SaveRecord = False
                gf_RollbackTrans()
                Exit Function
            End If

            ' The commit is reached only when every step above succeeded.
            gf_CommitTrans()
            gf_SaveRecord = True

        Catch ex As Exception
            ' Any exception not caught by a helper, including one rethrown by gf_RetrieveRecord,
            ' rolls back and is reported through gclsError.
            gf_SaveRecord = False
            gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Calls the OCI insert procedure once for each grid row whose OCIMain cell has a non-empty
    ''' Tag. Rows without that Tag are skipped. The three parameter objects are reused, and their
    ''' values are overwritten on each row.
    ''' </summary>
    Private Function pf_SaveOCITranx(ByRef sFinCode As String, ByRef dgvOCITranx As FMerge_DataGridViewEntry) As Boolean

        Dim sSPName As String
        Dim spara1 As SqlParameter
        Dim spara2 As SqlParameter
        Dim spara3 As SqlParameter
        Dim iCnt As Int32

        Try
            ' The result is preset to True, so an empty grid, or one where every row is skipped,
            ' still counts as success.
            pf_SaveOCITranx = True

            sSPName = "Finproc_Trx_SOCIE_OCITranxInsert"


            spara1 = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
            spara2 = New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            spara3 = New SqlParameter("@Amount", SqlDbType.Decimal)

            'loop for each row in the datagrid
            With dgvOCITranx
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1

                        ' The OCIMain Tag decides whether a row is saved, but the value sent is
                        ' the OCISub Tag.
                        If IsDBStrNull(.Rows(iCnt).Cells.Item("OCIMain").Tag) <> "" Then
                            spara1.Value = sFinCode
                            spara2.Value = .Rows(iCnt).Cells.Item("OCISub").Tag
                            ' The Amount cell is passed through IsDBNumberNull before it is bound
                            ' as a decimal.
                            spara3.Value = IsDBNumberNull(.Rows(iCnt).Cells.Item("Amount").Value)
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                sSPName, _
                                                spara1, _
                                                spara2, _
                                                spara3)
                        End If
                    Next iCnt
                End If
            End With

        Catch ex As Exception
            ' Exceptions stop the loop at the failing row. Rows already sent stay inside the
            ' caller's transaction until the caller rolls back.
            pf_SaveOCITranx = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as pf_SaveOCITranx. Here the filter is the Tag of the Type cell, and the
    ''' SOCIESub Tag plus Amount are sent for each qualifying row.
    ''' </summary>
    Private Function pf_SaveSOCIETranx(ByRef sFinCode As String, ByRef dgvSOCIETranx As FMerge_DataGridViewEntry) As Boolean

        Dim sSPName As String
        Dim spara1 As SqlParameter
        Dim spara2 As SqlParameter
        Dim spara3 As SqlParameter
        Dim iCnt As Int32

        Try
            pf_SaveSOCIETranx = True

            sSPName = "Finproc_Trx_SOCIE_SOCIETranxInsert"

            spara1 = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
            spara2 = New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            spara3 = New SqlParameter("@Amount", SqlDbType.Decimal)

            'loop for each row in the datagrid

            With dgvSOCIETranx
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1

                        If IsDBStrNull(.Rows(iCnt).Cells.Item("Type").Tag) <> "" Then
                            spara1.Value = sFinCode
                            spara2.Value = .Rows(iCnt).Cells.Item("SOCIESub").Tag
                            spara3.Value = IsDBNumberNull(.Rows(iCnt).Cells.Item("Amount").Value)
                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                sSPName, _
                                                spara1, _
                                                spara2, _
                                                spara3)
                        End If
                    Next iCnt
                End If
            End With

        Catch ex As Exception
            pf_SaveSOCIETranx = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Writes the single profit-or-loss total only while the box is enabled. A disabled box writes
    ''' nothing and still returns True.
    ''' </summary>
    Private Function pf_SaveSOCIEPL(ByRef sFinCode As String, ByRef txtPLTotal As FMerge_NumberBox) As Boolean

        Dim sSPName As String
        Dim spara1 As SqlParameter
        Dim spara2 As SqlParameter

        Try
            pf_SaveSOCIEPL = True

            sSPName = "Finproc_Trx_SOCIE_PLInsert"

            spara1 = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
            spara2 = New SqlParameter("@Amount", SqlDbType.Decimal)

            If txtPLTotal.Enabled = True Then
                spara1.Value = sFinCode
                ' The box text goes through IsDBNumberNull before it is bound as a decimal amount.
                spara2.Value = IsDBNumberNull(txtPLTotal.Text)
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                    sSPName, _
                                    spara1, _
                                    spara2)
            End If

        Catch ex As Exception
            pf_SaveSOCIEPL = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves prior-year adjustment rows whose SOCIEMain Tag is non-empty. Each row sends five
    ''' values: code, sub-code Tag, amount, the IncludeBF flag and the BF amount.
    ''' </summary>
    Private Function pf_SavePYAdj(ByRef sFinCode As String, ByRef dgvPYAdj As FMerge_DataGridViewEntry) As Boolean

        Dim sSPName As String
        Dim spara1 As SqlParameter
        Dim spara2 As SqlParameter
        Dim spara3 As SqlParameter
        Dim spara4 As SqlParameter
        Dim spara5 As SqlParameter
        Dim iCnt As Int32

        Try
            pf_SavePYAdj = True

            sSPName = "Finproc_Trx_SOCIE_PYAdjInsert"

            spara1 = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
            spara2 = New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            spara3 = New SqlParameter("@Amount", SqlDbType.Decimal)
            spara4 = New SqlParameter("@IncludeInBF", SqlDbType.Bit)
            spara5 = New SqlParameter("@BFAmount", SqlDbType.Decimal)


            'loop for each row in the datagrid
            With dgvPYAdj
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1

                        If IsDBStrNull(.Rows(iCnt).Cells.Item("SOCIEMain").Tag) <> "" Then
                            spara1.Value = sFinCode
                            spara2.Value = .Rows(iCnt).Cells.Item("SOCIESub").Tag
                            spara3.Value = IsDBNumberNull(.Rows(iCnt).Cells.Item("Amount").Value)
                            ' The IncludeBF cell value is bound to a Bit parameter as it stands,
                            ' without passing through IsDBNumberNull like the two amounts.
                            spara4.Value = .Rows(iCnt).Cells.Item("IncludeBF").Value
                            spara5.Value = IsDBNumberNull(.Rows(iCnt).Cells.Item("BFAmount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                sSPName, _
                                                spara1, _
                                                spara2, _
                                                spara3, _
                                                spara4, _
                                                spara5)
                        End If
                    Next iCnt
                End If
            End With

        Catch ex As Exception
            pf_SavePYAdj = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Saves transfer rows whose SOCIEMain Tag is non-empty. Each row sends the sub-code Tag, the
    ''' debit and credit account Tags from DrCOA and CrCOA, and the amount.
    ''' </summary>
    Private Function pf_SaveSOCIETransfer(ByRef sFinCode As String, ByRef dgvTransferTop As FMerge_DataGridViewEntry) As Boolean

        Dim sSPName As String
        Dim spara1 As SqlParameter
        Dim spara2 As SqlParameter
        Dim spara3 As SqlParameter
        Dim spara4 As SqlParameter

        Dim spara5 As SqlParameter
        Dim iCnt As Int32

        Try
            pf_SaveSOCIETransfer = True

            sSPName = "Finproc_Trx_SOCIE_TransferInsert"


            spara1 = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
            spara2 = New SqlParameter("@Fin_SOCIE_Tranx_Sub_Code", SqlDbType.Int)
            spara3 = New SqlParameter("@Fin_DR_COA_Code", SqlDbType.Int)
            spara4 = New SqlParameter("@Fin_CR_COA_Code ", SqlDbType.Int)

            spara5 = New SqlParameter("@Amount", SqlDbType.Decimal)

            'loop for each row in the datagrid
            With dgvTransferTop
                If .Rows.Count > 0 Then
                    For iCnt = 0 To .Rows.Count - 1

                        ' Rows that pass this filter are written even when the DrCOA or CrCOA Tags
                        ' are empty; the values are bound as they stand.
                        If IsDBStrNull(.Rows(iCnt).Cells.Item("SOCIEMain").Tag) <> "" Then
                            spara1.Value = sFinCode
                            spara2.Value = .Rows(iCnt).Cells.Item("SOCIESub").Tag
                            spara3.Value = .Rows(iCnt).Cells.Item("DrCOA").Tag
                            spara4.Value = .Rows(iCnt).Cells.Item("CrCOA").Tag
                            spara5.Value = IsDBNumberNull(.Rows(iCnt).Cells.Item("Amount").Value)

                            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, _
                                                sSPName, _
                                                spara1, _
                                                spara2, _
                                                spara3, _
                                                spara4, _
                                                spara5)
                        End If
                    Next iCnt
                End If
            End With


        Catch ex As Exception
            pf_SaveSOCIETransfer = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

#End Region

#Region "Retrieve"

    ''' <summary>
    ''' Looks up one stored header by code within the current GroupId and returns its period,
    ''' categories, sub group and entity, each as a code and description pair, through the ByRef
    ''' arguments.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                             ByRef sFinPeriodCode As String, ByRef sFiscalPeriod As String, _
                            ByRef sMainCategoryCode As String, ByRef sMainCategory As String, _
                            ByRef sSubCategoryCode As String, ByRef sSubCategory As String, _
                            ByRef sSubGroupCode As String, ByRef sSubGroup As String, _
                            ByRef sEntityCode As String, ByRef sEntity As String) As Boolean

        Dim Sql As String
        Dim oDS As DataSet


        Try
            oDS = New DataSet

            ' Single quotes in sFinCode are doubled before it is placed in the literal. The LEFT
            ' JOINs with ISNULL make a missing sub group or entity come back as code 0 with an
            ' empty description. This matches the "0" defaults that gf_SaveRecord compares
            ' against.
            Sql = "SELECT A.Fin_Period_Code, FiscalPeriod, " & _
                  "D.Fin_SOCIE_MainCategoryCode, D.Description AS MainCategory, " & _
                  "       C.Fin_SOCIE_SubCategoryCode, C.Description AS SubCategory, ISNULL(A.SubGroupCode,0) AS SubGroupCode, " & _
                  "       ISNULL(E.Description,'') AS SubGroup, ISNULL(A.EntityCode,0) AS EntityCode, ISNULL(F.Description,'') AS Entity " & _
                  "FROM Trx_SOCIE_Main A WITH (NOLOCK) INNER JOIN M_Period B WITH (NOLOCK) ON A.Fin_Period_Code = B.Fin_Period_Code " & _
                  "     INNER JOIN M_SOCIE_SubCategory_Main C WITH (NOLOCK) ON A.Fin_SOCIE_SubCategoryCode = C.Fin_SOCIE_SubCategoryCode " & _
                  "     INNER JOIN M_SOCIE_MainCategory D WITH (NOLOCK) ON C.Fin_SOCIE_MainCategoryCode = D.Fin_SOCIE_MainCategoryCode " & _
                  "     LEFT JOIN M_Entity_Details E WITH (NOLOCK) ON ISNULL(A.SubGroupCode,0) = E.Fin_Entity_Main_Code " & _
                  "     LEFT JOIN M_Entity_Main F WITH (NOLOCK) ON ISNULL(A.EntityCode,0) = F.Fin_Entity_Main_Code" & _
                  " WHERE A.GroupCode = '" & GroupId & "' AND Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ' The DataSet created above is replaced by the one returned here.
            oDS = gf_ExecuteDataSet(Sql)

            With oDS

                ' When there is no table or no row, every output argument keeps the value the
                ' caller passed in.
                If .Tables.Count > 0 Then
                    Dim dTable As DataTable = .Tables(0)
                    If dTable.Rows.Count > 0 Then
                        ' Only the first row is read. Each column value is assigned to a String
                        ' argument, so numeric codes arrive as their text form, for example 5
                        ' becomes "5".
                        sFinPeriodCode = dTable.Rows(0).Item("Fin_Period_Code")
                        sFiscalPeriod = dTable.Rows(0).Item("FiscalPeriod")
                        sMainCategoryCode = dTable.Rows(0).Item("Fin_SOCIE_MainCategoryCode")
                        sMainCategory = dTable.Rows(0).Item("MainCategory")
                        sSubCategoryCode = dTable.Rows(0).Item("Fin_SOCIE_SubCategoryCode")
                        sSubCategory = dTable.Rows(0).Item("SubCategory")
                        sSubGroupCode = dTable.Rows(0).Item("SubGroupCode")
                        sSubGroup = dTable.Rows(0).Item("SubGroup")
                        sEntityCode = dTable.Rows(0).Item("EntityCode")
                        sEntity = dTable.Rows(0).Item("Entity")
                    End If
                    dTable = Nothing
                End If
            End With

        Catch ex As Exception
            ' Rethrows so that the caller's Catch handles rollback and error reporting. No error
            ' is shown here.
            Throw
        End Try
    End Function


#End Region

End Class
