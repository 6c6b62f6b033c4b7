' Fills the cash-flow wizard screens with data read from SQL Server: transfer rows for a grid, a
' manual forex adjustment, a posted transaction header, forex reconciliation totals and a check
' for an existing cash-flow entry. Most methods build SqlParameters from the group, entity, period
' and sub-category lookups, run a stored procedure or a parameterised query through clsConnection,
' and copy the first table of the result into controls passed by reference. gf_RetrieveCFTrfBottom
' relies on a private gf_RetrieveRecord overload to fetch its DataSet. Every method hands
' exceptions to gclsError.gf_ErrorHandler except gf_ReverseCashFlowEntry, which only returns
' False. GroupId is sent with the group-scoped queries.
Imports DrateTix
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports DrateTix.clsGeneral
Imports Microsoft.VisualBasic
Imports RalviRel
Imports gtar = GlobalModule.TextArray
Imports Microsoft.VisualBasic.FileIO
Imports System
Imports RalviRel.clsGlobal
Imports System.Windows.Forms
Imports gcls = FMergeBusiness.clsExtended
Imports DrateTix.clsExtend
Imports GraphLibrary
Imports System.Math
Imports libMasterData = FMergeBusiness.clsMasterData


Partial Public Class clsWCashFlowWorking
    Inherits clsData


    ' ----------------------------------------------
    ' Function : gf_RetrieveCFTrfBottom
    ' Purpose    : Retrieve all Cash Flow Wizard Info related to Transfer Transaction 
    '                   > At Bottom
    '                   > For Final Adjusted Year After Current Year 
    ' Modification History
    ' Date          Version        By               Reason
    ' 25/03/2008    1.0.0                           First Created
    ' 28/06/2008    1.0.1                           Remove GL Period Code
    ' -----------------------------------------------


    Public Function gf_RetrieveCFTrfBottom(ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                                        ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                                        ByRef dgCashFlowTrfBottom As DrateTix.FMerge_DataGridViewEntry, _
                                                        ByRef bIsGroupLevel As Boolean) As Boolean
        ' Returns True once the grid is filled, and also when the result set is empty. Returns
        ' False, after the error is reported, only when an exception is raised while reading rows
        ' or writing cells.
        Try
            Dim sProc As String
            Dim lDataSet As New DataSet
            Dim m_DataTable As DataTable
            Dim iIdx As Integer
            Dim m_DataRow As DataRow
            Dim sColName As String
            Dim sEntity As String = ""


            sProc = "Movement_CashFlow_Wizard_Transfer_BottomData"

            ' sEntity names both the grid column and the result column that hold the entity label,
            ' so the grid for each level must have the matching column and the procedure must
            ' return it.
            If bIsGroupLevel = True Then
                sEntity = "SubGroup"
            Else
                sEntity = "Entity"
            End If

            ' Passing True also sends @FinGroup and @blnFormOther. If the query fails, the error
            ' is reported inside gf_RetrieveRecord and lDataSet keeps the empty DataSet created
            ' above, so the Tables.Count check below skips the fill and this function still
            ' returns True.
            gf_RetrieveRecord(sProc, cboGroup, cboEntity, cboPeriod, cboSubCategory, bIsGroupLevel, lDataSet, True)


            With lDataSet
                If .Tables.Count > 0 Then
                    m_DataTable = .Tables(0)
                    If m_DataTable.Rows.Count > 0 Then
                        ' Rows.Add with a count appends that many blank rows, and the loop writes
                        ' to rows 0 to n-1; these are the new rows only when the grid starts
                        ' empty. Example: 3 result rows on an empty grid fill rows 0, 1 and 2.
                        dgCashFlowTrfBottom.Rows.Add(m_DataTable.Rows.Count)
                        For iIdx = 0 To m_DataTable.Rows.Count - 1
                            ' Each visible cell shows a code or a description in Value, while Tag
                            ' keeps the underlying key: the entity main code for the entity cell,
                            ' and the debit or credit COA code for both the code cell and the
                            ' description cell.
                            dgCashFlowTrfBottom.Rows(iIdx).Cells(sEntity).Value = m_DataTable.Rows(iIdx).Item(sEntity)
                            dgCashFlowTrfBottom.Rows(iIdx).Cells(sEntity).Tag = m_DataTable.Rows(iIdx).Item("Fin_Entity_Main_Code")

                            dgCashFlowTrfBottom.Rows(iIdx).Cells("DrAccCode").Value = m_DataTable.Rows(iIdx).Item("DrCode")
                            dgCashFlowTrfBottom.Rows(iIdx).Cells("DrAccCode").Tag = m_DataTable.Rows(iIdx).Item("DrFin_COA_Code")

                            dgCashFlowTrfBottom.Rows(iIdx).Cells("DrAccDesc").Value = m_DataTable.Rows(iIdx).Item("DrDesc")
                            dgCashFlowTrfBottom.Rows(iIdx).Cells("DrAccDesc").Tag = m_DataTable.Rows(iIdx).Item("DrFin_COA_Code")

                            dgCashFlowTrfBottom.Rows(iIdx).Cells("CrAccCode").Value = m_DataTable.Rows(iIdx).Item("CrCode")
                            dgCashFlowTrfBottom.Rows(iIdx).Cells("CrAccCode").Tag = m_DataTable.Rows(iIdx).Item("CrFin_COA_Code")

                            dgCashFlowTrfBottom.Rows(iIdx).Cells("CrAccDesc").Value = m_DataTable.Rows(iIdx).Item("CrDesc")
                            dgCashFlowTrfBottom.Rows(iIdx).Cells("CrAccDesc").Tag = m_DataTable.Rows(iIdx).Item("CrFin_COA_Code")

                            dgCashFlowTrfBottom.Rows(iIdx).Cells("Amount").Value = clsExtended.FormatNumber(m_DataTable.Rows(iIdx).Item("Amount"), False)

                            ' Rate, local amount and equity rate are filled only for entity-level
                            ' rows. At group level these cells are left untouched, and the
                            ' ExchangeRate, LocalAmount and EquityRate result columns are not
                            ' read.
                            If bIsGroupLevel = False Then
                                dgCashFlowTrfBottom.Rows(iIdx).Cells("Rate").Value = clsExtend.gf_NumBoxFormatNumber(m_DataTable.Rows(iIdx).Item("ExchangeRate"))
                                dgCashFlowTrfBottom.Rows(iIdx).Cells("LocalAmount").Value = clsExtended.FormatNumber(m_DataTable.Rows(iIdx).Item("LocalAmount"), False)
                                dgCashFlowTrfBottom.Rows(iIdx).Cells("EquityRate").Value = clsExtend.gf_NumBoxFormatNumber(m_DataTable.Rows(iIdx).Item("EquityRate"))
                            End If
                        Next
                    End If
                    m_DataTable = Nothing
                End If
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ' ----------------------------------------------
    ' Function : gf_RetrieveRecord
    ' Purpose    : To return all data
    ' Modification History
    ' Date          Version        By               Reason
    ' 29/02/2008    1.0.0                           First Created
    ' -----------------------------------------------
    Private Overloads Function gf_RetrieveRecord(ByRef sProcName As String, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                        ByRef bIsGroupLevel As Boolean, _
                                        ByRef chkIntercoCF1 As CheckBox, _
                                        ByRef chkIntercoCF2 As CheckBox, _
                                        ByRef chkIntercoCF3 As CheckBox, _
                                        ByRef chkIntercoCF4 As CheckBox, _
                                        ByRef chkIntercoCF5 As CheckBox, _
                                        ByRef chkIntercoCF6 As CheckBox, _
                                        ByRef chkIntercoCF7 As CheckBox, _
                                        ByRef chkIntercoCF8 As CheckBox, _
                                        ByRef chkIntercoCF9 As CheckBox, _
                                        ByRef lDataSet As DataSet, _
                                        ByRef blnIncludeOtherPara As Boolean) As Boolean
        ' Builds the procedure parameters from the lookups and nine intercompany checkboxes and
        ' hands the result back through the ByRef lDataSet; the Boolean result itself is not
        ' assigned here. The entity parameter comes from the group lookup when one is chosen, and
        ' from the entity lookup otherwise.
        Try
            Dim prmToGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmToEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmIsGroupLevel As New SqlParameter("@bIsGroupLevel", SqlDbType.Bit)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmToSubCategory As New SqlParameter("@FinSubCategoryCode", SqlDbType.Int)

            Dim prmIntercoCF1 As New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            Dim prmIntercoCF2 As New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            Dim prmIntercoCF3 As New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            Dim prmIntercoCF4 As New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            Dim prmIntercoCF5 As New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            Dim prmIntercoCF6 As New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            Dim prmIntercoCF7 As New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            Dim prmIntercoCF8 As New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            Dim prmIntercoCF9 As New SqlParameter("@IntercoCF9", SqlDbType.Bit)
            Dim prmFromOtherOption As New SqlParameter("@blnFormOther", SqlDbType.Bit)

            prmToGroup.Value = GroupId

            ' @bGroupOnly is True when the group lookup has no main code, so the entity's code is
            ' sent; it is False when the group's code is sent. Example: a blank group and entity
            ' code 12 give @FinEntity 12 and @bGroupOnly True.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmToEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = True
            Else
                prmToEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
            End If

            ' The period and sub-category codes come from the same lookup columns whatever the
            ' group or entity choice.
            prmToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmIsGroupLevel.Value = bIsGroupLevel

            prmToSubCategory.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            ' Each checkbox maps one-to-one to its @IntercoCF bit, so checkbox 1 sets @IntercoCF1,
            ' checkbox 2 sets @IntercoCF2, and so on.
            prmIntercoCF1.Value = chkIntercoCF1.Checked
            prmIntercoCF2.Value = chkIntercoCF2.Checked
            prmIntercoCF3.Value = chkIntercoCF3.Checked
            prmIntercoCF4.Value = chkIntercoCF4.Checked
            prmIntercoCF5.Value = chkIntercoCF5.Checked
            prmIntercoCF6.Value = chkIntercoCF6.Checked
            prmIntercoCF7.Value = chkIntercoCF7.Checked
            prmIntercoCF8.Value = chkIntercoCF8.Checked
            prmIntercoCF9.Value = chkIntercoCF9.Checked

            ' @blnFormOther is always sent as False from this method.
            prmFromOtherOption.Value = False

            ' With blnIncludeOtherPara False, Nothing is passed in place of @FinGroup and
            ' @blnFormOther. IIf evaluates both branches, but both are only prebuilt parameter
            ' objects. The remaining parameters are passed in a fixed order.
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, IIf(blnIncludeOtherPara = True, prmToGroup, Nothing), prmToEntity, prmToPeriod, prmGroupOnly, _
                                                                        prmIsGroupLevel, prmToSubCategory, prmIntercoCF1, prmIntercoCF2, prmIntercoCF3, prmIntercoCF4, prmIntercoCF5, _
                                                                        prmIntercoCF6, prmIntercoCF7, prmIntercoCF8, prmIntercoCF9, IIf(blnIncludeOtherPara = True, prmFromOtherOption, Nothing))

        Catch ex As Exception
            ' A failure is reported and swallowed, and lDataSet is left as the caller passed it.
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    Private Overloads Function gf_RetrieveRecord(ByRef sProcName As String, _
                                        ByRef cboGroup As DrateTix.FMerge_LookUp, _
                                        ByRef cboEntity As DrateTix.FMerge_LookUp, _
                                        ByRef cboPeriod As DrateTix.FMerge_LookUp, _
                                        ByRef cboSubCategory As DrateTix.FMerge_LookUp, _
                                        ByRef bIsGroupLevel As Boolean, _
                                        ByRef lDataSet As DataSet, _
                                        ByRef blnIncludeOtherPara As Boolean) As Boolean
        ' Works like the overload above without the intercompany flags. The entity parameter and
        ' @bGroupOnly follow the same rule, and the DataSet is handed back through lDataSet.
        Try
            Dim prmToGroup As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim prmToEntity As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmIsGroupLevel As New SqlParameter("@bIsGroupLevel", SqlDbType.Bit)
            Dim prmToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)
            Dim prmToSubCategory As New SqlParameter("@FinSubCategoryCode", SqlDbType.Int)

            Dim prmFromOtherOption As New SqlParameter("@blnFormOther", SqlDbType.Bit)

            prmToGroup.Value = GroupId

            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmToEntity.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = True
            Else
                prmToEntity.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
            End If

            prmToPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmIsGroupLevel.Value = bIsGroupLevel

            prmToSubCategory.Value = cboSubCategory.Text("Fin_SubCategoryCode")

            prmFromOtherOption.Value = False

            ' Only @FinGroup and @blnFormOther depend on blnIncludeOtherPara.
            ' gf_RetrieveCFTrfBottom passes True, so that call always sends both.
            lDataSet = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, IIf(blnIncludeOtherPara = True, prmToGroup, Nothing), prmToEntity, prmToPeriod, prmGroupOnly, prmIsGroupLevel, prmToSubCategory, IIf(blnIncludeOtherPara = True, prmFromOtherOption, Nothing))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ' ----------------------------------------------
    ' Function : pf_RetrieveSubCategoryCode
    ' Purpose    : please refer function name
    ' Modification History
    ' Date          Version        By               Reason
    ' 12/07/2008    1.0.0                           First Created
    ' -----------------------------------------------
    Private Function pf_RetrieveSubCategoryCode(ByRef sFin_COA_Code As String) As String
        Dim sSQL As String
        Dim dsSubCategory As DataSet
        Try
            pf_RetrieveSubCategoryCode = ""
            sSQL = ""
            dsSubCategory = New DataSet

            sSQL = "SELECT Fin_SubCategoryCode " & _
                   "FROM M_COA_LevelFour WITH (NOLOCK) " & _
                   "WHERE GroupCode = @GroupCode AND Fin_COA_Code = @COACode"

            ' GroupId is sent as a string. If substitutes an empty string when sFin_COA_Code is
            ' Nothing, so the parameter always carries a value.
            dsSubCategory = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                New SqlParameter("@GroupCode", CStr(GroupId)), _
                                New SqlParameter("@COACode", If(sFin_COA_Code, "")))
            With dsSubCategory
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used if the group and COA code match more than
                            ' one row. An account with no sub-category gives an empty string.
                            pf_RetrieveSubCategoryCode = clsExtended.IsDBStrNull(.Rows(0).Item("Fin_SubCategoryCode"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' The result is an empty string both when no row matches and when the query fails;
            ' a failure is shown to the user.
            pf_RetrieveSubCategoryCode = ""
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ' ----------------------------------------------
    ' Function : gf_ReconcilationForexMovement 
    ' Purpose  : Retrieve Total Forex Amount
    '               > Total TB Forex (Above Current Year)
    '               > Total CashFlow Forex (Above Current Year)
    '               > Total CashFlow SubGroup Forex (Above Current Year) 
    ' Modification History
    ' Date          Version        By               Reason
    ' 10/11/2010    1.0.0                           First Created
    ' -----------------------------------------------
    Public Sub gf_ReconcilationForexMovement(ByRef cboGroup As FMerge_LookUp, _
                                             ByRef cboPeriod As FMerge_LookUp, _
                                             ByRef cboEntity As FMerge_LookUp, _
                                             ByRef cboSubCat As FMerge_LookUp, _
                                             ByRef txtTBForex As FMerge_NumberBox, _
                                             ByRef txtCashFlowForex As FMerge_NumberBox, _
                                             ByRef txtCashFlowSubGroupForex As FMerge_NumberBox _
                                             )

        Dim prmGroupCode As SqlParameter
        Dim prmOptionType As SqlParameter
        Dim prmPeriod As SqlParameter
        Dim prmSubCat As SqlParameter
        Dim prmInClause As SqlParameter
        Dim prmFromOtherOption As SqlParameter
        Dim prmTotalTBForex As SqlParameter
        Dim prmCashFlowForex As SqlParameter
        Dim prmCashFlowSubTotal As SqlParameter
        Dim sProcName As String
        Dim sInclause As String
        Dim dsEntityHier As DataSet


        ' Asks one stored procedure for three totals and shows them in the three number boxes.
        ' Nothing is read from a result set; the totals come only from output parameters.
        Try
            sProcName = "Finproc_Trx_CashFlow_Retrieve_Forex_Amount"
            sInclause = ""

            prmGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            prmPeriod = New SqlParameter("@Period", SqlDbType.Int)
            prmSubCat = New SqlParameter("@SubCat", SqlDbType.Int)
            prmInClause = New SqlParameter("@InClause", SqlDbType.VarChar, 1000)
            prmFromOtherOption = New SqlParameter("@fromOtherOption", SqlDbType.Int)
            prmOptionType = New SqlParameter("@OptionType", SqlDbType.Int)

            ' The three totals come back as output decimals with precision 22 and scale 7, so each
            ' keeps up to seven decimal places until it is formatted.
            prmTotalTBForex = New SqlParameter("@Total_TB_Forex", SqlDbType.Decimal) With {.Precision = 22, .Scale = 7}
            prmCashFlowForex = New SqlParameter("@Total_CashFlow_Forex", SqlDbType.Decimal) With {.Precision = 22, .Scale = 7}
            prmCashFlowSubTotal = New SqlParameter("@Total_CashFlow_SubGroup_Forex", SqlDbType.Decimal) With {.Precision = 22, .Scale = 7}

            ' With a group chosen, the in-clause is built by pclsCashFlowStatement from the
            ' group's entity hierarchy for the selected period. With no group, it is just the
            ' chosen entity's main code. Example: no group and entity code 12 send @InClause "12".
            If cboGroup.Text.Trim <> "" Then
                With pclsCashFlowStatement
                     dsEntityHier = .gf_RetrieveEntityHierachy(cboGroup, cboPeriod.Text("Fin_Period_Code"))
                    sInclause = .pf_GetInClause(dsEntityHier)
                End With

            Else
                sInclause = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            prmGroupCode.Value = GroupId
            prmPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            prmSubCat.Value = cboSubCat.Text("Fin_SubCategoryCode")
            prmInClause.Value = sInclause
            ' @fromOtherOption and @OptionType are fixed values here and do not depend on any
            ' control.
            prmFromOtherOption.Value = 1000
            prmOptionType.Value = 0

            ' The directions must be set before the call so that the procedure's totals are copied
            ' back into these parameters. Their Value means something only after
            ' gf_ExecuteStoredProcedure returns.
            prmTotalTBForex.Direction = ParameterDirection.Output
            prmCashFlowForex.Direction = ParameterDirection.Output
            prmCashFlowSubTotal.Direction = ParameterDirection.Output

            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, prmGroupCode, prmPeriod, prmSubCat, prmInClause, prmFromOtherOption, prmOptionType, prmTotalTBForex, prmCashFlowForex, prmCashFlowSubTotal)

            ' The boxes are written only after a successful call. If the call fails, the error is
            ' reported and all three boxes keep their previous text.
            txtTBForex.Text = FormatNumber(clsExtended.IsDBNumberNull(prmTotalTBForex.Value))
            txtCashFlowForex.Text = FormatNumber(clsExtended.IsDBNumberNull(prmCashFlowForex.Value))
            txtCashFlowSubGroupForex.Text = FormatNumber(clsExtended.IsDBNumberNull(prmCashFlowSubTotal.Value))

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ' ----------------------------------------------
    ' Function : gf_RetrieveRecord
    ' Purpose    : To retrieve AdjCFForexDiffManual
    ' Parameter  : sFin_CashFlow_Working_Code
    ' Modification History
    ' Date          Version        By               Reason
    ' 16/03/2010    1.0.0                           First Created
    ' -----------------------------------------------
    Public Overloads Function gf_RetrieveRecord(ByRef sFin_CashFlow_Working_Code As String, ByRef txtAdjustedForexManual As FMerge_NumberBox) As Boolean
        Dim sSQL As String
        Dim dsWCF As DataSet

        Try
            dsWCF = New DataSet

            ' The box is reset to 0 first, so it shows zero when no working row exists or when the
            ' query fails after this point.
            txtAdjustedForexManual.Text = "0"

            ' Reads one column of the working header row chosen by the working code; only the
            ' first returned row is used.
            sSQL = "SELECT AdjCFForexDiffManual " & _
                   "FROM Trx_CashFlow_Working_Main WITH (NOLOCK) " & _
                   "WHERE Fin_CashFlow_Working_Code = @WorkingCode"

            dsWCF = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                New SqlParameter("@WorkingCode", If(sFin_CashFlow_Working_Code, "")))

            With dsWCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            txtAdjustedForexManual.Text = FormatNumber(clsExtended.IsDBNumberNull(.Rows(0).Item("AdjCFForexDiffManual")))
                        End If
                    End With
                End If
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ' ----------------------------------------------
    ' Function : gf_RetrieveRecord
    ' Purpose    : To retrieve Post AJE Transaction Description
    ' Parameter  : sFin_CashFlow_Working_Code, cboTransactionDesc, txtAmount
    ' Modification History
    ' Date          Version        By               Reason
    ' 16/03/2010    1.0.0                           First Created
    ' -----------------------------------------------
    Public Overloads Function gf_RetrieveRecord(ByRef sFin_CashFlow_Working_Code As String, ByRef cboTransactionDesc As DrateTix.FMerge_LookUp, ByRef txtAmount As FMerge_NumberBox, ByRef blnShowObj As Boolean, ByRef txtVariance As FMerge_NumberBox) As Boolean
        Dim sSQL As String
        Dim dsWCF As DataSet

        Try
            dsWCF = New DataSet

            ' blnShowObj starts False and becomes True only when the working row has a posted
            ' transaction header code other than "0". If the query itself fails, it stays False.
            blnShowObj = False

            sSQL = "SELECT Fin_PostTransactionHeaderCode " & _
                   "FROM Trx_CashFlow_Working_Main WITH (NOLOCK) " & _
                   "WHERE Fin_CashFlow_Working_Code = @WorkingCode"

            dsWCF = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSQL, _
                                New SqlParameter("@WorkingCode", If(sFin_CashFlow_Working_Code, "")))

            With dsWCF
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' The code is compared as a string. A header code of 0 leaves
                            ' everything unchanged. A code such as 15 selects that header in
                            ' cboTransactionDesc by its Fin_TransactionHeaderCode and copies the
                            ' current variance text into the amount box.
                            If clsExtended.IsDBStrNull(.Rows(0).Item("Fin_PostTransactionHeaderCode")) <> "0" Then
                                blnShowObj = True

                                cboTransactionDesc.ReturnID(.Rows(0).Item("Fin_PostTransactionHeaderCode"), "Fin_TransactionHeaderCode")

                                ' The amount shown is whatever txtVariance holds at call time, so
                                ' the variance must be filled before this overload is called.
                                txtAmount.Text = txtVariance.Text
                            End If
                        End If
                    End With
                End If
            End With
            Return True

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function

    ' ----------------------------------------------
    ' Function : gf_ReverseCashFlowEntry
    ' Purpose    : Check for an existing Cash Flow entry and confirm its reversal
    ' Parameter  : cboGroup, cboEntity, cboPeriod, cboSubCategory, sFinCashFlowCode, blnContinue
    ' Modification History
    ' Date          Version        By               Reason
    ' 20/08/2010    1.0.1                           First Created
    ' -----------------------------------------------
    Public Function gf_ReverseCashFlowEntry(ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp, ByRef sFinCashFlowCode As String, ByRef blnContinue As Boolean) As Boolean
        '----ERROR HANDLING----
        Try
            '----end of ERROR HANDLING
            gf_ReverseCashFlowEntry = True
            ' Returns True unless an exception is raised. The decision whether to go on is
            ' reported separately through blnContinue, and sFinCashFlowCode receives the existing
            ' entry's code or stays empty.
            Dim sGroupSubGrpCode As String = "0"
            Dim sQuery As String
            Dim sGroupEntityCode As String = "0"
            Dim dsCFDetail As New DataSet
            Dim iCashFlowCode As Integer = 0
            Dim iAns As MsgBoxResult


            ' Cleared first so that the caller never sees a code left from an earlier call when no
            ' entry is found.
            sFinCashFlowCode = ""


            ' A blank lookup keeps its code at "0". This matches rows whose sub-group or entity
            ' column is NULL or 0, because the query wraps both columns in ISNULL(...,0). Example:
            ' a blank group and entity 12 send @SubGroupCode "0" and @EntityCode "12".
            If cboGroup.Text.Trim <> "" Then
                sGroupSubGrpCode = cboGroup.Text("Fin_Entity_Main_Code")
            End If

            If cboEntity.Text.Trim <> "" Then
                sGroupEntityCode = cboEntity.Text("Fin_Entity_Main_Code")
            End If

            'Check CF Entry
            sQuery = "SELECT Fin_CashFlowCode " & _
            "FROM Trx_CashFlow_Main WITH (NOLOCK) " & _
            "WHERE GroupCode = @GroupCode AND " & _
            "       Fin_SubCategoryCode = @SubCategoryCode AND " & _
            "       ISNULL(SubGroup_Code,0) = @SubGroupCode AND " & _
            "ISNULL(Entity_Code,0) = @EntityCode AND " & _
            "       Fin_Period_Code = @PeriodCode"

            ' Every value is sent as a string parameter, and a Nothing lookup text becomes an
            ' empty string.
            dsCFDetail = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sQuery, _
                                New SqlParameter("@GroupCode", CStr(GroupId)), _
                                New SqlParameter("@SubCategoryCode", If(cboSubCategory.Text("Fin_SubCategoryCode"), "")), _
                                New SqlParameter("@SubGroupCode", If(sGroupSubGrpCode, "")), _
                                New SqlParameter("@EntityCode", If(sGroupEntityCode, "")), _
                                New SqlParameter("@PeriodCode", If(cboPeriod.Text("Fin_Period_Code"), "")))


            With dsCFDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first matching row is used, so iCashFlowCode never exceeds 1
                        ' and acts as a found flag.
                        If .Rows.Count > 0 Then
                            iCashFlowCode += 1
                            sFinCashFlowCode = .Rows(0).Item("Fin_CashFlowCode")
                        End If
                    End With

                End If
            End With

            If iCashFlowCode > 0 Then
                ' When an entry exists, the user is asked a yes/no question keyed by
                ' ReverseCFWizardCFEntry; Yes sets blnContinue True and any other answer sets it
                ' False. When no entry exists, blnContinue is True and no prompt is shown.
                iAns = gclsError.gf_ErrorHandler("ReverseCFWizardCFEntry", vbYesNo, vbQuestion)

                If iAns = DialogResult.Yes Then
                    blnContinue = True
                Else
                    blnContinue = False
                End If
            Else
                blnContinue = True
            End If

        Catch ex As Exception
            ' An exception returns False without being reported. blnContinue keeps the value it
            ' had on entry, because it is set only after the query and prompt succeed.
            Return False
        End Try
    End Function

End Class
