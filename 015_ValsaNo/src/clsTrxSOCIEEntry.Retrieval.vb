' Loads a saved SOCIE template back into the entry screen and fetches two reference totals from
' the database. gf_RetrieveRecord first reads the template header to set the group, entity and
' category lookups, then calls gf_IntializeForm. It then runs four queries in a fixed order, all
' keyed on the same template code, to fill the OCI, SOCIE transaction, prior-year adjustment and
' transfer grids. gf_SOCIEPLAmount and gf_OCITranxAmount each pass the current lookup selections
' and the shared GroupId to a stored procedure and read back a single output parameter as a
' Decimal. All three methods report exceptions through gclsError.gf_ErrorHandler and return False
' or zero rather than throwing.
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsTrxSOCIEEntry : Inherits clsData


#Region "Utilities"

    ''' <summary>
    ''' Fills four header lookups and four of the five grids from one template code;
    ''' dgvTransferBottom is only handed to gf_IntializeForm, and none of the queries below write to
    ''' it. Returns True once every query and grid fill has finished. An exception stops the load at
    ''' that point and returns False, so any grid filled before the failure keeps its rows.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef sFinTemplateCode As String, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                      ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                      ByRef cboSubCat As DrateTix.FMerge_LookUp, ByRef dgvOCITranx As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvSOCIETranx As DrateTix.FMerge_DataGridViewEntry, ByRef dgvPYAdj As DrateTix.FMerge_DataGridViewEntry, _
                                      ByRef dgvTransferTop As DrateTix.FMerge_DataGridViewEntry, ByRef dgvTransferBottom As DrateTix.FMerge_DataGridViewEntry) As Boolean

        ' insert value into entry screen
        Try
            ' One DataSet variable is reused for all five queries; each earlier result is disposed
            ' before the next one replaces it.
            Dim datDataset As DataSet
            Dim strSQL As String
            Dim datRow As DataRow
            Dim intRow As Integer
            Dim datRw As DataRow
            Dim dgvRow As DataGridViewRow

            ' Joins the template header to its sub category to pick up the main category code,
            ' limited to the current GroupId. Single quotes in the template code are doubled, so a
            ' code like A'1 reaches SQL as 'A''1' and stays one literal.
            strSQL = "SELECT SubGroupCode," & _
                    " EntityCode," & _
                    " A.Fin_SOCIE_SubCategoryCode," & _
                    " Fin_SOCIE_MainCategoryCode" & _
                    " FROM Trx_SOCIE_Template_Main A WITH (NOLOCK)" & _
                    " INNER JOIN M_SOCIE_SubCategory_Main B WITH (NOLOCK) ON" & _
                    "      A.Fin_SOCIE_SubCategoryCode = B.Fin_SOCIE_SubCategoryCode" & _
                    " WHERE A.GroupCode = '" & GroupId & "'" & _
                    " AND Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' Only the first returned row is used; if no row comes back, the four lookups keep
            ' whatever selection they already had.
            datDataset = clsConnection.gf_ExecuteDataset(strSQL)

            With datDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            datRow = .Rows(0)
                            ' Each lookup receives the stored code and the name of its key column
                            ' through ReturnID; the group and entity lookups both use
                            ' Fin_Entity_Main_Code as that column.
                            cboGroup.ReturnID(clsExtended.IsDBStrNull(datRow.Item("SubGroupCode")), "Fin_Entity_Main_Code")
                            cboEntity.ReturnID(clsExtended.IsDBStrNull(datRow.Item("EntityCode")), "Fin_Entity_Main_Code")
                            cboMainCat.ReturnID(clsExtended.IsDBStrNull(datRow.Item("Fin_SOCIE_MainCategoryCode")), "Fin_SOCIE_MainCategoryCode")
                            cboSubCat.ReturnID(clsExtended.IsDBStrNull(datRow.Item("Fin_SOCIE_SubCategoryCode")), "Fin_SOCIE_SubCategoryCode")
                        End If
                    End With
                End If
            End With

            ' Every grid, including dgvTransferBottom, is passed to gf_IntializeForm after the
            ' header lookups are set and before any grid rows are loaded.
            Call gf_IntializeForm(dgvOCITranx, dgvSOCIETranx, dgvPYAdj, dgvTransferTop, dgvTransferBottom)

            ''''''''''''''''''''''
            '' OCI Transaction'  '
            ''''''''''''''''''''''
            strSQL = "SELECT C.Fin_OtherCategoryCode," & _
                    " C.Description AS OCIMain," & _
                    " B.Fin_OtherSubCategoryCode," & _
                    " B.Description AS OCISub," & _
                    " Amount" & _
                    " FROM Trx_SOCIE_Template_OCITranx A WITH (NOLOCK)" & _
                    " INNER JOIN Trx_OtherSubCategory B WITH (NOLOCK) ON" & _
                    "      A.Fin_OtherSubCategoryCode = B.Fin_OtherSubCategoryCode" & _
                    "      INNER JOIN Trx_OtherCategory C WITH (NOLOCK) ON" & _
                    " B.Fin_OtherCategoryCode = C.Fin_OtherCategoryCode" & _
                    " WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' The OCI query joins each template line to its other sub category and that to its
            ' category; the inner joins drop any line whose sub category or category row is
            ' missing.
            datDataset.Dispose()
            datDataset = clsConnection.gf_NewExecuteDataset(strSQL)

            With datDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Rows.Add(n) appends n blank rows, and the loop then writes rows 0 to
                            ' n-1 by position. The rows therefore line up with the query only if
                            ' this grid holds no rows at this point; unlike the next three grids,
                            ' it is not cleared here.
                            dgvOCITranx.Rows.Add(.Rows.Count)
                            For intRow = 0 To .Rows.Count - 1
                                dgvRow = dgvOCITranx.Rows(intRow)
                                dgvRow.Cells("OCIMain").Value = .Rows(intRow).Item("OCIMain")
                                ' Each description cell shows the text as Value and carries the
                                ' matching code in Tag, so the code stays with the row without
                                ' being displayed.
                                dgvRow.Cells("OCIMain").Tag = .Rows(intRow).Item("Fin_OtherCategoryCode")
                                dgvRow.Cells("OCISub").Value = .Rows(intRow).Item("OCISub")
                                dgvRow.Cells("OCISub").Tag = .Rows(intRow).Item("Fin_OtherSubCategoryCode")
                                ' Only OCISub, Amount and Update are made editable, and only
                                ' OCISub and Amount are turned white; OCIMain gets no ReadOnly or
                                ' colour change.
                                dgvRow.Cells("OCISub").Style.BackColor = Color.White
                                dgvRow.Cells("OCISub").ReadOnly = False
                                dgvRow.Cells("Amount").Value = clsExtended.FormatNumber(.Rows(intRow).Item("Amount"), False)
                                dgvRow.Cells("Amount").Style.BackColor = Color.White
                                dgvRow.Cells("Amount").ReadOnly = False
                                dgvRow.Cells("Update").ReadOnly = False
                            Next
                        End If
                    End With
                End If
            End With

            ''''''''''''''''
            '' SOCIE Tranx ''
            ''''''''''''''''
            strSQL = "SELECT ParameterID," & _
                    " D.Description AS Type," & _
                    " C.Fin_SOCIE_Tranx_Main_Code," & _
                    " C.Description AS SOCIETranxMain," & _
                    "        B.Fin_SOCIE_Tranx_Sub_Code," & _
                    " B.Description AS SOCIETranxSub," & _
                    " Amount" & _
                    " FROM Trx_SOCIE_Template_SOCIETranx A WITH (NOLOCK)" & _
                    " INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON" & _
                    "      A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code" & _
                    "      INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON" & _
                    " B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code" & _
                    "      INNER JOIN M_SystemParameter D WITH (NOLOCK) ON" & _
                    " C.Fin_SOCIE_TranxType_Code = D.ParameterID" & _
                    " WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'" & _
                    " AND ParameterType = 'SOCIE_Tranx_Type'"

            ' Joins the template line to its transaction sub and main codes and then to
            ' M_SystemParameter on the main code's transaction type. The ParameterType filter
            ' keeps only SOCIE_Tranx_Type parameter rows, so the Type column carries that
            ' parameter's description.
            datDataset.Dispose()
            datDataset = clsConnection.gf_ExecuteDataset(strSQL)

            ' Clearing first makes the appended rows indices 0 to n-1, which is what the
            ' position-based loop below writes to.
            dgvSOCIETranx.Rows.Clear()
            With datDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvSOCIETranx.Rows.Add(.Rows.Count)
                            For intRow = 0 To .Rows.Count - 1
                                dgvRow = dgvSOCIETranx.Rows(intRow)
                                ' Type is filled, with its ParameterID in Tag, but left without
                                ' ReadOnly or colour changes, while the main, sub and amount cells
                                ' are opened for editing.
                                dgvRow.Cells("Type").Value = .Rows(intRow).Item("Type")
                                dgvRow.Cells("Type").Tag = .Rows(intRow).Item("ParameterID")
                                dgvRow.Cells("SOCIEMain").Value = .Rows(intRow).Item("SOCIETranxMain")
                                dgvRow.Cells("SOCIEMain").Tag = .Rows(intRow).Item("Fin_SOCIE_Tranx_Main_Code")
                                dgvRow.Cells("SOCIEMain").Style.BackColor = Color.White
                                dgvRow.Cells("SOCIEMain").ReadOnly = False
                                dgvRow.Cells("SOCIESub").Value = .Rows(intRow).Item("SOCIETranxSub")
                                dgvRow.Cells("SOCIESub").Tag = .Rows(intRow).Item("Fin_SOCIE_Tranx_Sub_Code")
                                dgvRow.Cells("SOCIESub").Style.BackColor = Color.White
                                dgvRow.Cells("SOCIESub").ReadOnly = False
                                dgvRow.Cells("Amount").Value = clsExtended.FormatNumber(.Rows(intRow).Item("Amount"), False)
                                dgvRow.Cells("Amount").Style.BackColor = Color.White
                                dgvRow.Cells("Amount").ReadOnly = False
                            Next
                        End If
                    End With
                End If
            End With

            ''''''''''''''''''''''''''
            '' Fin_SOCIE_PY_Adjust  ''
            ''''''''''''''''''''''''''
            strSQL = "SELECT C.Fin_SOCIE_Tranx_Main_Code," & _
                    " C.Description AS SOCIETranxMain," & _
                    " B.Fin_SOCIE_Tranx_Sub_Code," & _
                    " B.Description AS SOCIETranxSub," & _
                    "        Amount, IncludeInBF, BFAmount" & _
                    " FROM Trx_SOCIE_Template_PYAdj A WITH (NOLOCK)" & _
                    " INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON" & _
                    "      A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code" & _
                    "      INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON" & _
                    " B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code" & _
                    " WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' Uses the same sub-to-main transaction join as the SOCIE query, without the type
            ' join, and also returns the IncludeInBF flag and BFAmount for each adjustment line.
            datDataset.Dispose()
            datDataset = clsConnection.gf_NewExecuteDataset(strSQL)

            ' Cleared for the same position-based fill as the SOCIE grid.
            dgvPYAdj.Rows.Clear()
            With datDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvPYAdj.Rows.Add(.Rows.Count)
                            For intRow = 0 To .Rows.Count - 1
                                datRw = .Rows(intRow)
                                dgvRow = dgvPYAdj.Rows(intRow)
                                ' SOCIEMain is filled with its code in Tag but, unlike SOCIESub
                                ' and Amount, is not opened for editing here.
                                dgvRow.Cells("SOCIEMain").Value = datRw.Item("SOCIETranxMain")
                                dgvRow.Cells("SOCIEMain").Tag = datRw.Item("Fin_SOCIE_Tranx_Main_Code")
                                dgvRow.Cells("SOCIESub").Value = datRw.Item("SOCIETranxSub")
                                dgvRow.Cells("SOCIESub").Tag = datRw.Item("Fin_SOCIE_Tranx_Sub_Code")
                                dgvRow.Cells("SOCIESub").Style.BackColor = Color.White
                                dgvRow.Cells("SOCIESub").ReadOnly = False
                                dgvRow.Cells("Amount").Value = clsExtended.FormatNumber(datRw.Item("Amount"), False)
                                dgvRow.Cells("Amount").Style.BackColor = Color.White
                                dgvRow.Cells("Amount").ReadOnly = False
                                ' IncludeInBF is copied unformatted into IncludeBF and made
                                ' editable. BFAmount is formatted the same way as Amount but gets
                                ' no ReadOnly or colour change.
                                dgvRow.Cells("IncludeBF").Value = datRw.Item("IncludeInBF")
                                dgvRow.Cells("IncludeBF").ReadOnly = False
                                dgvRow.Cells("BFAmount").Value = clsExtended.FormatNumber(datRw.Item("BFAmount"), False)
                            Next
                        End If
                    End With
                End If
            End With

            ''''''''''''''''''''''''''
            '' Fin_SOCIE_Transfer   ''
            ''''''''''''''''''''''''''
            strSQL = "SELECT C.Fin_SOCIE_Tranx_Main_Code," & _
                    " C.Description AS SOCIETranxMain," & _
                    " B.Fin_SOCIE_Tranx_Sub_Code," & _
                    " B.Description AS SOCIETranxSub," & _
                    "        Fin_DR_COA_Code, D.Description AS DrCOA," & _
                    " Fin_CR_COA_Code, E.Description AS CrCOA," & _
                    " Amount" & _
                    " FROM Trx_SOCIE_Template_Transfer A WITH (NOLOCK)" & _
                    " INNER JOIN M_SOCIE_Tranx_Sub B WITH (NOLOCK) ON" & _
                    "      A.Fin_SOCIE_Tranx_Sub_Code = B.Fin_SOCIE_Tranx_Sub_Code" & _
                    "      INNER JOIN M_SOCIE_Tranx_Main C WITH (NOLOCK) ON" & _
                    " B.Fin_SOCIE_Tranx_Main_Code = C.Fin_SOCIE_Tranx_Main_Code" & _
                    "      INNER JOIN M_COA_LevelFour D WITH (NOLOCK) ON" & _
                    " Fin_DR_COA_Code = D.Fin_COA_Code" & _
                    "      INNER JOIN M_COA_LevelFour E WITH (NOLOCK) ON" & _
                    " Fin_CR_COA_Code = E.Fin_COA_Code" & _
                    " WHERE Fin_SOCIE_Template_Code = '" & Replace(sFinTemplateCode, "'", "''") & "'"

            ' M_COA_LevelFour is joined twice, as D on the debit code and as E on the credit code,
            ' so each row carries both account descriptions. Because both joins are inner joins, a
            ' transfer row is returned only when both of its codes match an account.
            datDataset.Dispose()
            datDataset = clsConnection.gf_ExecuteDataset(strSQL)

            ' Only the top transfer grid is cleared and refilled; dgvTransferBottom is left as
            ' gf_IntializeForm left it.
            dgvTransferTop.Rows.Clear()
            With datDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            dgvTransferTop.Rows.Add(.Rows.Count)
                            For intRow = 0 To .Rows.Count - 1
                                datRw = .Rows(intRow)
                                dgvRow = dgvTransferTop.Rows(intRow)
                                dgvRow.Cells("SOCIEMain").Value = datRw.Item("SOCIETranxMain")
                                dgvRow.Cells("SOCIEMain").Tag = datRw.Item("Fin_SOCIE_Tranx_Main_Code")
                                dgvRow.Cells("SOCIESub").Value = datRw.Item("SOCIETranxSub")
                                dgvRow.Cells("SOCIESub").Tag = datRw.Item("Fin_SOCIE_Tranx_Sub_Code")
                                dgvRow.Cells("SOCIESub").Style.BackColor = Color.White
                                dgvRow.Cells("SOCIESub").ReadOnly = False
                                ' The debit and credit account cells show the account description
                                ' and keep the account code in Tag, the same pattern as the
                                ' category cells.
                                dgvRow.Cells("DrCOA").Value = datRw.Item("DrCOA")
                                dgvRow.Cells("DrCOA").Tag = datRw.Item("Fin_DR_COA_Code")
                                dgvRow.Cells("DrCOA").Style.BackColor = Color.White
                                dgvRow.Cells("DrCOA").ReadOnly = False
                                dgvRow.Cells("CrCOA").Value = datRw.Item("CrCOA")
                                dgvRow.Cells("CrCOA").Tag = datRw.Item("Fin_CR_COA_Code")
                                dgvRow.Cells("CrCOA").Style.BackColor = Color.White
                                dgvRow.Cells("CrCOA").ReadOnly = False
                                dgvRow.Cells("Amount").Value = clsExtended.FormatNumber(datRw.Item("Amount"), False)
                                dgvRow.Cells("Amount").Style.BackColor = Color.White
                                dgvRow.Cells("Amount").ReadOnly = False
                            Next
                        End If
                    End With
                End If
            End With

            ' Reached only after the header and all four grid loads have run without an exception.
            Return True
        Catch ex As Exception

            ' The error is reported before returning False; the lookups and any grids already
            ' filled are not rolled back.
            gclsError.gf_ErrorHandler(ex, True)

            Return False

        End Try

    End Function

    Public Function gf_SOCIEPLAmount(ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                             ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboMainCat As DrateTix.FMerge_LookUp, _
                                             ByRef cboSubCat As DrateTix.FMerge_LookUp) As Decimal

        Try
            gf_SOCIEPLAmount = 0

            Dim sProcedureName As String
            Dim sparaGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sparaPeriod As New SqlParameter("@Period", SqlDbType.Int)
            Dim sparaFin_SOCIE_CategoryType As New SqlParameter("@Fin_SOCIE_CategoryType", SqlDbType.NVarChar, 20)
            Dim sparaFin_SOCIE_SubCategoryCode As New SqlParameter("@Fin_SOCIE_SubCategoryCode", SqlDbType.Int)
            Dim sparaEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sparaGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            ' The procedure returns the total as a Float output parameter, which is read back
            ' after the call.
            Dim sparaTotal_SOCIE_PL As New SqlParameter("@Total_SOCIE_PL", SqlDbType.Float)

            sProcedureName = "Finproc_Trx_SOCIE_Retrieve_PL_Amount"

            ' The group code always comes from the shared GroupId rather than from cboGroup.
            sparaGroupCode.Value = FMergeBusiness.clsData.GroupId
            sparaPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            sparaFin_SOCIE_CategoryType.Value = cboMainCat.Text("Fin_SOCIE_CategoryType")
            sparaFin_SOCIE_SubCategoryCode.Value = cboSubCat.Text("Fin_SOCIE_SubCategoryCode")
            ' A non-blank entity takes precedence: its code goes into @EntityCode with bGroupOnly
            ' True. Otherwise the group's Fin_Entity_Main_Code goes into the same parameter with
            ' bGroupOnly False. For example, with the entity blank and a group chosen, the group's
            ' code is sent with False.
            If cboEntity.Text.Trim <> "" Then
                sparaEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                sparaGroupOnly.Value = True
            Else
                sparaEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                sparaGroupOnly.Value = False

            End If
            ' The output direction must be set before execution so the procedure's total is
            ' written back into this parameter's Value.
            sparaTotal_SOCIE_PL.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sparaGroupCode, sparaPeriod, sparaFin_SOCIE_CategoryType, _
                                                                sparaFin_SOCIE_SubCategoryCode, sparaEntityCode, sparaGroupOnly, sparaTotal_SOCIE_PL)

            ' clsExtended.IsDBNumberNull turns the returned output value into the Decimal result.
            gf_SOCIEPLAmount = clsExtended.IsDBNumberNull(sparaTotal_SOCIE_PL.Value)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the total for one OCI sub category in the chosen period and main category type. The
    ''' total covers either the entity hierarchy under the chosen group or a single entity, as
    ''' described in the comment block below. Failures are reported and give 0, the same as a zero
    ''' total.
    ''' </summary>
    Public Function gf_OCITranxAmount(ByRef sFin_OtherSubCategoryCode As String, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                         ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboMainCat As DrateTix.FMerge_LookUp) As Decimal

        Try
            gf_OCITranxAmount = 0

            Dim datDataset As DataSet
            Dim sProcedureName As String
            Dim sparaGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim sparaPeriod As New SqlParameter("@Period", SqlDbType.Int)
            Dim sparaFin_OtherSubCategoryCode As New SqlParameter("@Fin_OtherSubCategoryCode", SqlDbType.Int)
            Dim sparaEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim sparaIsSubGroup As New SqlParameter("@IsSubGroup", SqlDbType.Bit)
            Dim sparaInCluase As New SqlParameter("@InClause", SqlDbType.NVarChar, 2000)
            Dim sparaFin_SOCIE_CategoryType As New SqlParameter("@Fin_SOCIE_CategoryType", SqlDbType.NVarChar, 20)
            Dim sparaTotal_OCITranx As New SqlParameter("@Total_OCITranx", SqlDbType.Float)

            Dim sInClause As String

            sProcedureName = "Finproc_Trx_SOCIE_RetrieveOCITranxAmount"

            ' For whole group - Sum amount belonging to subsidiaries (e.g. Get sum of Tranx Amount identified
            '                   under Parent Company and its own OCI.Tranx under Sub-Subsidiary Group)
            ' For Subsidiary Grop level - Get the equivalent amount belonging to the subsidiary group (e.g. Get
            '                             total amount of Tranx Amount , which is identified under Sub-Subsidiary
            '                             Group)
            ' For specific entity - e.g. Get the right amount of the entity's Trx-Amount with same sub-cat which is identified
            '                       under Sub-Subsidiary Group
            If cboGroup.Text.Trim <> "" Then
                ' A non-blank group takes precedence here, the reverse of gf_SOCIEPLAmount; with
                ' both a group and an entity chosen, the PL total uses the entity while this total
                ' uses the group. The group's entity hierarchy for the selected period is fetched
                ' and turned into an in-clause string by pclsCashFlowStatement.
                datDataset = pclsCashFlowStatement.gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                sInClause = pclsCashFlowStatement.pf_GetInClause(datDataset)
                sparaIsSubGroup.Value = True
                sparaEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                ' On the entity-only path, the entity code serves as both the in-clause and
                ' @EntityCode, with IsSubGroup False.
                sInClause = cboEntity.Text("Fin_Entity_Main_Code")
                sparaIsSubGroup.Value = False
                sparaEntityCode.Value = sInClause

            End If

            ' As in gf_SOCIEPLAmount, the group code comes from the shared GroupId, while cboGroup
            ' only selects the hierarchy.
            sparaGroupCode.Value = FMergeBusiness.clsData.GroupId
            sparaPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            ' The sub category code arrives as a String but goes into an Int parameter, so it must
            ' hold a whole number for the call to succeed.
            sparaFin_OtherSubCategoryCode.Value = sFin_OtherSubCategoryCode
            ' The in-clause string is passed as an NVarChar parameter declared with a size of
            ' 2000.
            sparaInCluase.Value = sInClause
            sparaFin_SOCIE_CategoryType.Value = cboMainCat.Text("Fin_SOCIE_CategoryType")

            sparaTotal_OCITranx.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcedureName, sparaGroupCode, sparaPeriod, sparaFin_OtherSubCategoryCode, _
                                                                sparaIsSubGroup, sparaEntityCode, sparaInCluase, sparaFin_SOCIE_CategoryType, sparaTotal_OCITranx)

            ' The output is converted with CDec directly. A DBNull output makes CDec throw, which
            ' lands in the Catch and also yields 0.
            gf_OCITranxAmount = CDec(sparaTotal_OCITranx.Value)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            ' Return Nothing on a Decimal function gives 0, the same value as the default set at
            ' the start.
            Return Nothing
        End Try

    End Function

#End Region

End Class
