' Loads one saved SOCIE entry, picked by its code, into the screen controls the caller passes in.
' A single method runs six queries in a fixed order. The header sets the five lookups. The OCI,
' SOCIE transaction, prior-year adjustment and upper transfer grids are rebuilt from their detail
' tables, and the PL box and button are set from the PL table. Only then are the lookups handed to
' gf_RetrieveSOCIETrfBottom and gf_ReconcilationMovement, so those calls read the loaded record's
' selections. Any exception stops the load part way and yields False.
Imports Microsoft.office.interop
Imports RalviRel.clsExcel
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended

Partial Public Class clsTrxSOCIEEntry : Inherits clsData


    ''' <summary>
    ''' Returns True when every query and both follow-up calls finish, and False once the error
    ''' handler has taken an exception. sFinCode is only read: each query embeds it with its single
    ''' quotes doubled, so a code of AB'1 is sent as 'AB''1' and stays inside the SQL literal.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinCode As String, _
                                      ByRef dgvSummary As DrateTix.FMerge_DataGridView_Ext, _
                                      ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                      ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                      ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                      ByRef cboSubCat As DrateTix.FMerge_LookUp, _
                                      ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvTransferTop As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvTransferBottom As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef txtPLTotal As DrateTix.FMerge_NumberBox, _
                                      ByRef btnPL As System.Windows.Forms.Button, _
                                      ByRef txtTotalBalBF As DrateTix.FMerge_NumberBox, _
                                      ByRef txtBalanceCF As DrateTix.FMerge_NumberBox) As Boolean

        Try

            Dim sSQLCmd As String
            Dim dsTmp As DataSet
            Dim dt As DataTable
            Dim iCnt As Integer
            Dim drTmp As DataRow

            'Retrieve record 
            sSQLCmd = "SELECT Fin_Period_Code, SubGroupCode, EntityCode, " & _
                                "A.Fin_SOCIE_SubCategoryCode, Fin_SOCIE_MainCategoryCode " & _
                         "FROM Trx_SOCIE_Main A WITH (NOLOCK) " & _
                         "INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON " & _
                            "     A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode " & _
                        "WHERE A.GroupCode = '" & GroupId & "' AND Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ' The inner join to M_SOCIE_SubCategory_Main means a header whose subcategory code has
            ' no row there returns nothing.
            dsTmp = gf_ExecuteDataset(sSQLCmd)

            With dsTmp
                ' Only the first header row is read. With no row, the lookups keep whatever they
                ' held before and the rest of the load still runs.
                If dsTmp.Tables.Count > 0 AndAlso dsTmp.Tables(0).Rows.Count > 0 Then
                    dt = dsTmp.Tables(0)

                    'Retrieve Header Record()
                    cboPeriod.ReturnID(IsDBStrNull(dt.Rows(0).Item("Fin_Period_Code")), "Fin_Period_Code")
                    ' The group and entity lookups are both matched on the Fin_Entity_Main_Code
                    ' column, the group one with the stored SubGroupCode. Each value goes through
                    ' IsDBStrNull before it is passed.
                    cboGroup.ReturnID(IsDBStrNull(dt.Rows(0).Item("SubGroupCode")), "Fin_Entity_Main_Code")
                    cboEntity.ReturnID(IsDBStrNull(dt.Rows(0).Item("EntityCode")), "Fin_Entity_Main_Code")
                    cboMainCat.ReturnID(IsDBStrNull(dt.Rows(0).Item("Fin_SOCIE_MainCategoryCode")), "Fin_SOCIE_MainCategoryCode")
                    cboSubCat.ReturnID(IsDBStrNull(dt.Rows(0).Item("Fin_SOCIE_SubCategoryCode")), "Fin_SOCIE_SubCategoryCode")
                End If
            End With

            ' Two inner joins supply the category and subcategory descriptions, so a transaction
            ' row whose subcategory or category code is absent from those tables is not loaded.
            sSQLCmd = "SELECT C.Fin_OtherCategoryCode, C.Description AS OCIMain, " & _
                               "B.Fin_OtherSubCategoryCode, B.Description AS OCISub, Amount " & _
                        "FROM Trx_SOCIE_OCITranx A WITH (NOLOCK) " & _
                        "INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON " & _
                        "     A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode " & _
                        "    INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON B.Fin_OtherCategoryCode = C.Fin_OtherCategoryCode " & _
                        "WHERE Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            ' Each earlier DataSet is disposed before the variable is pointed at the next result.
            dsTmp.Dispose()
            dsTmp = gf_NewExecuteDataset(sSQLCmd)

            'Clear rows and column
            ' A failure while clearing this grid ends the load through the outer handler, as a
            ' clear failure on the other grids does.
            dgvOCITranx.Rows.Clear()

            'Populate Transaction data
            With dsTmp
                If dsTmp.Tables.Count > 0 AndAlso dsTmp.Tables(0).Rows.Count > 0 Then
                    dt = dsTmp.Tables(0)

                    ' Rows.Add with a count appends that many blank rows in one call. Because the
                    ' grid was just cleared, grid row iCnt lines up with data row iCnt in the loop
                    ' below; three result rows give grid rows 0 to 2.
                    dgvOCITranx.Rows.Add(dt.Rows.Count)

                    For iCnt = 0 To dt.Rows.Count - 1
                        With dgvOCITranx.Rows(iCnt)
                            .Cells("OCIMain").Value = dt.Rows(iCnt).Item("OCIMain")
                            ' Each descriptive cell shows the description in Value and keeps its
                            ' code in Tag, so the key travels with the row without a separate
                            ' column.
                            .Cells("OCIMain").Tag = dt.Rows(iCnt).Item("Fin_OtherCategoryCode")
                            .Cells("OCISub").Value = dt.Rows(iCnt).Item("OCISub")
                            .Cells("OCISub").Tag = dt.Rows(iCnt).Item("Fin_OtherSubCategoryCode")
                            ' Cells meant for editing are painted white and unlocked one by one.
                            ' The category cell is left as the grid defines it.
                            .Cells("OCISub").Style.BackColor = Color.White
                            .Cells("OCISub").ReadOnly = False
                            .Cells("Amount").Value = clsExtended.FormatNumber(dt.Rows(iCnt).Item("Amount"), False)
                            .Cells("Amount").Style.BackColor = Color.White
                            .Cells("Amount").ReadOnly = False
                            .Cells("Update").ReadOnly = False

                        End With
                    Next
                End If
            End With

            ' Only system parameters of type SOCIE_Tranx_Type take part in the join, which turns
            ' the main transaction's type code into the text shown in the Type column. A row whose
            ' type has no such parameter is dropped.
            sSQLCmd = "SELECT ParameterID, D.Description AS Type, C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, " & _
                                    "B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, Amount " & _
                         "FROM Trx_SOCIE_SOCIETranx A WITH (NOLOCK) " & _
                         "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                         "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                         "    INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                         "    INNER JOIN M_SystemParameter D WITH (NOLOCK) ON C.Fin_SOCIE_TranxType_Code = D.ParameterID " & _
                         "WHERE Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "' AND ParameterType = 'SOCIE_Tranx_Type'"

            dsTmp.Dispose()
            dsTmp = gf_ExecuteDataset(sSQLCmd)

            dgvSOCIETranx.Rows.Clear()

            With dsTmp
                If dsTmp.Tables.Count > 0 AndAlso dsTmp.Tables(0).Rows.Count > 0 Then
                    dt = dsTmp.Tables(0)

                    ' Same fill pattern as the OCI grid: a count-sized Add, then index-matched
                    ' rows. Here the Type cell gets no colour or lock change, while main, sub and
                    ' amount are opened for editing.
                    dgvSOCIETranx.Rows.Add(dt.Rows.Count)

                    For iCnt = 0 To dt.Rows.Count - 1
                        With dgvSOCIETranx.Rows(iCnt)
                            .Cells("Type").Value = dt.Rows(iCnt).Item("Type")
                            .Cells("Type").Tag = dt.Rows(iCnt).Item("ParameterID")
                            .Cells("SOCIEMain").Value = dt.Rows(iCnt).Item("SOCIETranxMain")
                            .Cells("SOCIEMain").Tag = dt.Rows(iCnt).Item("Fin_SOCIE_Tranx_Main_Code")
                            .Cells("SOCIEMain").Style.BackColor = Color.White
                            .Cells("SOCIEMain").ReadOnly = False
                            .Cells("SOCIESub").Value = dt.Rows(iCnt).Item("SOCIETranxSub")
                            .Cells("SOCIESub").Tag = dt.Rows(iCnt).Item("Fin_SOCIE_Tranx_Sub_Code")
                            .Cells("SOCIESub").Style.BackColor = Color.White
                            .Cells("SOCIESub").ReadOnly = False
                            .Cells("Amount").Value = clsExtended.FormatNumber(dt.Rows(iCnt).Item("Amount"), False)
                            .Cells("Amount").Style.BackColor = Color.White
                            .Cells("Amount").ReadOnly = False

                        End With
                    Next
                End If
            End With

            ' All columns are fetched, but only Amount from the first row is used below.
            sSQLCmd = "SELECT * FROM Trx_SOCIE_PL A WITH (NOLOCK) " & _
                                       "WHERE Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsTmp.Dispose()
            dsTmp = gf_ExecuteDataset(sSQLCmd)

            With dsTmp
                ' The box and button are first reset to zero, disabled and read-only. An entry
                ' with no PL row therefore shows 0 and cannot be edited, and a found row then
                ' enables both.
                txtPLTotal.Text = "0"
                txtPLTotal.Enabled = False
                txtPLTotal.ReadOnly = True
                txtPLTotal.BackColor = Color.White
                btnPL.Enabled = False

                If dsTmp.Tables.Count > 0 AndAlso dsTmp.Tables(0).Rows.Count > 0 Then
                    dt = dsTmp.Tables(0)

                    txtPLTotal.Text = clsExtended.FormatNumber(dt.Rows(0).Item("Amount"), False)
                    txtPLTotal.Enabled = True
                    txtPLTotal.ReadOnly = False
                    btnPL.Enabled = True
                End If
            End With

            ' Each prior-year adjustment carries two more fields, IncludeInBF and BFAmount, beside
            ' the main and sub transaction codes and the amount.
            sSQLCmd = "SELECT C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, " & _
                                    "Amount, IncludeInBF, BFAmount " & _
                         "FROM Trx_SOCIE_PYAdj A WITH (NOLOCK) " & _
                         "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                         "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                         "    INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                         "WHERE Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsTmp.Dispose()
            dsTmp = gf_NewExecuteDataset(sSQLCmd)

            'Clear rows and column
            dgvPYAdj.Rows.Clear()

            'Populate Transaction data
            With dsTmp
                If dsTmp.Tables.Count > 0 AndAlso dsTmp.Tables(0).Rows.Count > 0 Then
                    dt = dsTmp.Tables(0)

                    ' The grid was cleared just above, so the blank rows added here start at index
                    ' 0 and match the data rows one for one.
                    dgvPYAdj.Rows.Add(dt.Rows.Count)

                    For iCnt = 0 To dt.Rows.Count - 1
                        drTmp = dt.Rows(iCnt)
                        With dgvPYAdj.Rows(iCnt)
                            .Cells("SOCIEMain").Value = drTmp.Item("SOCIETranxMain")
                            .Cells("SOCIEMain").Tag = drTmp.Item("Fin_SOCIE_Tranx_Main_Code")
                            .Cells("SOCIESub").Value = drTmp.Item("SOCIETranxSub")
                            .Cells("SOCIESub").Tag = drTmp.Item("Fin_SOCIE_Tranx_Sub_Code")
                            .Cells("SOCIESub").Style.BackColor = Color.White
                            .Cells("SOCIESub").ReadOnly = False
                            .Cells("Amount").Value = clsExtended.FormatNumber(drTmp.Item("Amount"), False)
                            .Cells("Amount").Style.BackColor = Color.White
                            .Cells("Amount").ReadOnly = False
                            ' IncludeBF takes the raw stored value and is unlocked. BFAmount is
                            ' formatted like Amount, but its lock and colour are left as the grid
                            ' defines them.
                            .Cells("IncludeBF").Value = drTmp.Item("IncludeInBF")
                            .Cells("IncludeBF").ReadOnly = False
                            .Cells("BFAmount").Value = clsExtended.FormatNumber(drTmp.Item("BFAmount"), False)

                        End With
                    Next
                End If
            End With

            ' M_COA_LevelFour is joined twice under separate aliases, D for the debit account and
            ' E for the credit account, so each row carries both descriptions. If either account
            ' code is missing from that table, the transfer row is not returned.
            sSQLCmd = "SELECT C.Fin_SOCIE_Tranx_Main_Code, C.Description AS SOCIETranxMain, B.Fin_SOCIE_Tranx_Sub_Code, B.Description AS SOCIETranxSub, " & _
                                    "Fin_DR_COA_Code, D.Description AS DrCOA, Fin_CR_COA_Code, E.Description AS CrCOA, Amount " & _
                         "FROM Trx_SOCIE_Transfer A WITH (NOLOCK) " & _
                         "INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON " & _
                         "     A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code " & _
                         "    INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code " & _
                         "    INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON Fin_DR_COA_Code = D.Fin_COA_Code " & _
                         "    INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON Fin_CR_COA_Code = E.Fin_COA_Code " & _
                         "WHERE Fin_SOCIE_Code = '" & Replace(sFinCode, "'", "''") & "'"

            dsTmp.Dispose()
            dsTmp = gf_ExecuteDataset(sSQLCmd)

            dgvTransferTop.Rows.Clear()

            With dsTmp
                If dsTmp.Tables.Count > 0 AndAlso dsTmp.Tables(0).Rows.Count > 0 Then
                    dt = dsTmp.Tables(0)

                    ' Like the other grids, the upper transfer grid is filled by index after a
                    ' count-sized Add. The debit and credit cells keep the account description in
                    ' Value and the account code in Tag.
                    dgvTransferTop.Rows.Add(dt.Rows.Count)

                    For iCnt = 0 To dt.Rows.Count - 1
                        drTmp = dt.Rows(iCnt)
                        With dgvTransferTop.Rows(iCnt)
                            .Cells("SOCIEMain").Value = drTmp.Item("SOCIETranxMain")
                            .Cells("SOCIEMain").Tag = drTmp.Item("Fin_SOCIE_Tranx_Main_Code")
                            .Cells("SOCIESub").Value = drTmp.Item("SOCIETranxSub")
                            .Cells("SOCIESub").Tag = drTmp.Item("Fin_SOCIE_Tranx_Sub_Code")
                            .Cells("SOCIESub").Style.BackColor = Color.White
                            .Cells("SOCIESub").ReadOnly = False
                            .Cells("DrCOA").Value = drTmp.Item("DrCOA")
                            .Cells("DrCOA").Tag = drTmp.Item("Fin_DR_COA_Code")
                            .Cells("DrCOA").Style.BackColor = Color.White
                            .Cells("DrCOA").ReadOnly = False
                            .Cells("CrCOA").Value = drTmp.Item("CrCOA")
                            .Cells("CrCOA").Tag = drTmp.Item("Fin_CR_COA_Code")
                            .Cells("CrCOA").Style.BackColor = Color.White
                            .Cells("CrCOA").ReadOnly = False
                            .Cells("Amount").Value = clsExtended.FormatNumber(drTmp.Item("Amount"), False)
                            .Cells("Amount").Style.BackColor = Color.White
                            .Cells("Amount").ReadOnly = False
                        End With
                    Next
                End If
            End With

            ' Runs after the lookups were set from the header, so the lower transfer grid is
            ' filled for the group, entity, period and subcategory now selected, not from
            ' sFinCode.
            gf_RetrieveSOCIETrfBottom(cboGroup, cboEntity, cboPeriod, cboSubCat, dgvTransferBottom)

            ' The period goes in as the lookup's Fin_Period_Code text, together with the same
            ' lookups and the two balance boxes. Because this call comes last, it sees every
            ' selection made above.
            gf_ReconcilationMovement(txtTotalBalBF, txtBalanceCF, cboPeriod.Text("Fin_Period_Code"), cboSubCat, cboGroup, cboEntity)

            ' Reached only when every step above ran without an exception.
            Return True
        Catch ex As Exception
            ' The exception goes to the shared handler with True as its second argument. The
            ' caller gets False, and controls filled before the failure keep what they were given.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function


End Class
