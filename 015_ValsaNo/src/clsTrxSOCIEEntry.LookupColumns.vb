' Deletes a SOCIE record and builds the lookup editors and row transfers for its entry grids.
' gf_DeleteRecord always removes the detail rows. When bAll is set, it also reads the header,
' writes an audit-trail entry and removes the main row, all inside one transaction. Each lookup
' routine picks a query by the clicked column index. Later columns are filtered by codes already
' chosen in earlier columns (type, then main, then sub), and each query is scoped to the shared
' GroupId and strConnection. gs_TransferDataGridCellClick copies one bottom-grid row into the top
' grid unless an identical row is already there.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsData
Imports RalviRel.clsConvertTo
Imports RalviRel
Imports FMergeControl
Imports System.Drawing

Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class clsTrxSOCIEEntry
    Inherits clsData

#Region "Delete"
    ''' <summary>
    ''' Returns True on success and False on a caught exception or a failed audit insert. With bAll
    ''' False only the detail procedure runs, and no transaction is begun, committed or rolled back
    ''' here.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sFinCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean
        Dim SqlParam As SqlParameter
        Dim sProcName As String
        Dim sYear As String, sPeriod As String, sDate As String, sMonth As String, sRefNo As String, _
            sFin_SOCIE_TranxType_Code As String, sSOCIETranxType As String, sFin_SOCIE_Tranx_Main_Code As String, sSOCIE_MainCode As String, _
            sFin_SOCIE_Tranx_Sub_Code As String, sSOCIE_SubCode As String, sUserName As String, sCreatedDate As String

        Try
            '----> Clear variable
            sYear = "" : sPeriod = ""
            sRefNo = "" : sDate = ""
            sMonth = "" : sFin_SOCIE_TranxType_Code = ""
            sSOCIETranxType = "" : sFin_SOCIE_Tranx_Main_Code = ""
            sSOCIE_MainCode = "" : sFin_SOCIE_Tranx_Sub_Code = ""
            sSOCIE_SubCode = "" : sUserName = ""
            sCreatedDate = ""

            ' An empty code leaves the function with no Return, so the caller gets the Boolean
            ' default, False.
            If sFinCode = "" Then Exit Function
            ' The transaction covers the detail delete, the audit insert and the main delete, so a
            ' later failure also undoes the detail delete.
            If bAll Then gf_BeginTrans()
            '-->Delete Reference Table Datail
            SqlParam = New SqlParameter("@Fin_SOCIE_Code", SqlDbType.Int)
            sProcName = "Finproc_Trx_SOCIE_DetailsDelete"
            ' The parameter is typed Int but given the code as a string, so a non-numeric code
            ' fails when the command runs and is handled by the Catch below.
            SqlParam.Value = sFinCode
            ' Detail rows go first in both modes, ahead of the main row that is deleted further
            ' down.
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, SqlParam)

            ' Only the full delete touches the header, because it needs the reference number, user
            ' and created date for the audit entry.
            If bAll Then
                '---> Get Main code
                gf_RetrieveRecord(sFinCode, sYear, sPeriod, sRefNo, sDate, sFin_SOCIE_TranxType_Code, _
                                  sFin_SOCIE_Tranx_Main_Code, sFin_SOCIE_Tranx_Sub_Code, sUserName, sCreatedDate, sSOCIE_MainCode)

                '----> Get finanical year and from extension
                Dim sYearType As String, sYearPeriod As String
                sYearType = ""
                sYearPeriod = ""
                ' The year and period strings start empty, so anything the lookup leaves unset
                ' reaches the audit call as an empty string rather than Nothing.
                gs_RetrieveFinancialYearNPeriod(sYear, sYearType, sYearPeriod)

                ' The audit entry is written before the main delete, while the header row still
                ' exists; if it reports failure, the whole transaction is rolled back.
                If gf_AuditTrialInsert(sFormName, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, _
                                  sUserName, sCreatedDate, sRefNo, Nothing, sYearType, sYearPeriod, Nothing, "Delete", True) = False Then
                    gf_RollbackTrans()
                    Return False
                End If
                '-->Delete Reference Table Main
                sProcName = "Finproc_Trx_SOCIE_MainDelete"
                ' The same parameter object, still holding sFinCode, is passed to the main delete,
                ' so both procedures act on the same code.
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, SqlParam)
            End If
            If bAll Then gf_CommitTrans()
            Return True
        Catch ex As Exception
            ' The rollback runs only in the mode that opened the transaction.
            If bAll Then gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex)
            Return False
        End Try
    End Function
#End Region

#Region "SOCIE--Transaction"
    ''' <summary>
    ''' Column 0 offers the group's other categories. Column 1 offers sub-categories limited to the
    ''' category code passed in. Any other column gets a number box instead of a lookup.
    ''' </summary>
    Public Sub gf_OCITranxDatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef intClickColumn As Integer, _
                                            ByRef sFin_OtherCategoryCode As String)
        Dim sSql As String
        Dim sCondition As String
        Dim sDisplayMember As String
        Try
            sCondition = ""
            Select Case intClickColumn
                Case 0
                    sSql = "SELECT Fin_OtherCategoryCode, OtherCategoryCode AS Code, Description " & _
                           "FROM Trx_OtherCategory WITH (NOLOCK)"
                    ' The condition is kept apart from the SELECT and handed to AddLookupData as
                    ' its own argument. Each lookup's condition starts with WHERE and carries its
                    ' own ORDER BY.
                    sCondition = "WHERE GroupCode = '" & GroupId & "' ORDER BY OtherCategoryCode "
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(intClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                            "", "ValsaNo", "Trx_OtherCategory", True)
                Case 1
                    sSql = "SELECT Fin_OtherSubCategoryCode, OtherSubCategoryCode AS Code, Description " & _
                           "FROM Trx_OtherSubCategory WITH (NOLOCK)"
                    ' Replace doubles single quotes, so a code such as O'B becomes O''B and stays
                    ' one literal inside the quoted SQL value.
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND " & _
                                 "      Fin_OtherCategoryCode = '" & Replace(sFin_OtherCategoryCode, "'", "''") & "'"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(intClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                            "", "ValsaNo", "Trx_OtherSubCategory", True)
                Case Else
                    ' Columns past index 1 are treated as numeric entry cells.
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a three-level chain. Column 0 picks a transaction type, column 1 lists main codes of
    ''' the chosen type, and column 2 lists sub codes of the chosen main code. The caller must pass
    ''' the codes already picked in the earlier columns, or the filters match nothing useful.
    ''' </summary>
    Public Sub gf_SOCIETranxDatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                            ByRef iClickColumn As Integer, _
                                            ByRef sFin_SOCIE_TranxType_Code As String, _
                                            ByRef sFin_SOCIE_Tranx_Main_Code As String)
        Dim sSql As String
        Dim sCondition As String
        Dim sDisplayMember As String
        Try
            Select Case iClickColumn
                Case 0
                    sSql = "SELECT ParameterID, Description FROM M_SystemParameter WITH (NOLOCK)"
                    ' The type list is limited to two fixed parameter IDs, sorted by ID.
                    sCondition = "WHERE ParameterType = 'SOCIE_Tranx_Type' AND ParameterID IN ('236', '568') ORDER BY ParameterID"
                    sDisplayMember = "Description"
                    ' Unlike the other lookups, this one passes empty strings for the last two
                    ' text arguments instead of "ValsaNo" and a table name.
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                                "", "", "", True)
                Case 1
                    sSql = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, Description FROM M_SOCIE_Tranx_Main WITH (NOLOCK)"
                    ' The main-code list depends only on the type chosen in column 0, so changing
                    ' the type changes what column 1 can offer.
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND " & _
                                 "      Fin_SOCIE_TranxType_Code = '" & Replace(sFin_SOCIE_TranxType_Code, "'", "''") & "' ORDER BY Code"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                                "", "ValsaNo", "M_SOCIE_Tranx_Main", True)
                Case 2
                    sSql = "SELECT Fin_SOCIE_Tranx_Sub_Code, Code, Description FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)"
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND " & _
                                 "      Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFin_SOCIE_Tranx_Main_Code, "'", "''") & "' ORDER BY Code"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                            "", "ValsaNo", "M_SOCIE_Tranx_Sub", True)
                Case Else
                    ' Columns 3 and above become number boxes.
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Works like the SOCIE chain but has no type column. Column 0 is tied to the fixed type code
    ''' '175', so only main codes of that type appear, and column 1 narrows sub codes by the main
    ''' code passed in.
    ''' </summary>
    Public Sub gf_PYAdjDatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                             ByRef iClickColumn As Integer, _
                                             ByRef sFin_SOCIE_Tranx_Main_Code As String)
        Dim sSql As String
        Dim sCondition As String
        Dim sDisplayMember As String
        Try
            ' All three strings start empty here, unlike the sibling routines, which leave some
            ' unassigned until a Case sets them.
            sSql = ""
            sCondition = ""
            sDisplayMember = ""
            Select Case iClickColumn
                Case 0
                    sSql = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, Description FROM M_SOCIE_Tranx_Main WITH (NOLOCK)"
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND Fin_SOCIE_TranxType_Code = '175' ORDER BY Code"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                                "", "ValsaNo", "M_SOCIE_Tranx_Main", True)
                Case 1
                    sSql = "SELECT Fin_SOCIE_Tranx_Sub_Code, Code, Description FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)"
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND " & _
                                 "      Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFin_SOCIE_Tranx_Main_Code, "'", "''") & "' ORDER BY Code"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                           "", "ValsaNo", "M_SOCIE_Tranx_Sub", True)
                Case Else
                    dgDetailEntry.AddNumberBox(True, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Column 0 is fixed to type code '568', one of the two IDs offered by the type list above.
    ''' Column 1 narrows sub codes by main code, and columns 2 and 3 share one chart-of-accounts
    ''' lookup.
    ''' </summary>
    Public Sub gf_TransferDatagridLookupColumn(ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, _
                                             ByRef iClickColumn As Integer, _
                                             ByRef sFin_SOCIE_Tranx_Main_Code As String)
        Dim sSql As String
        Dim sCondition As String
        Dim sDisplayMember As String
        Try
            sCondition = ""
            Select Case iClickColumn
                Case 0
                    sSql = "SELECT Fin_SOCIE_Tranx_Main_Code, Code, Description FROM M_SOCIE_Tranx_Main WITH (NOLOCK)"
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND Fin_SOCIE_TranxType_Code = '568' ORDER BY Code"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                                "", "ValsaNo", "M_SOCIE_Tranx_Main", True)
                Case 1
                    sSql = "SELECT Fin_SOCIE_Tranx_Sub_Code, Code, Description FROM M_SOCIE_Tranx_Sub WITH (NOLOCK)"
                    sCondition = "WHERE GroupCode = '" & GroupId & _
                                 "' AND " & _
                                 "      Fin_SOCIE_Tranx_Main_Code = '" & Replace(sFin_SOCIE_Tranx_Main_Code, "'", "''") & "' ORDER BY Code"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                            "", "ValsaNo", "M_SOCIE_Tranx_Sub", True)
                Case 2, 3
                    ' The joins climb from level four up to level one, so the filter can test the
                    ' level-one code of each level-four account.
                    sSql = "SELECT Fin_COA_Code, COA_Code, A.Description FROM M_COA_LevelFour A WITH (NOLOCK) " & _
                           "INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON " & _
                           "     A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code " & _
                           "     INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code " & _
                           "     INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    ' BETWEEN is inclusive, so level-one codes 50 through 59 qualify. Casting
                    ' COA_Code to NUMERIC sorts 100 after 99 instead of between 10 and 11, as a
                    ' text sort would.
                    sCondition = "WHERE A.GroupCode = '" & GroupId & _
                                 "' AND COA_LevelOne_Code BETWEEN 50 AND 59 AND Type <> 'PL' ORDER BY CAST(COA_Code as NUMERIC)"
                    sDisplayMember = "Description"
                    dgDetailEntry.AddLookupData(dgDetailEntry.Columns(iClickColumn).Tag, strConnection, sSql, sCondition, sDisplayMember, _
                                            "", "ObreRix", "M_COA_LevelFour", True)
                ' Column 4 gets a number box with first argument False, not True as in the other
                ' routines, and columns past 4 get no editor here.
                Case 4
                    dgDetailEntry.AddNumberBox(False, 0, 0)
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies row iRowIndex of dgBottom into dgTop. Only the SOCIEMain, SOCIESub, DrCOA, CrCOA and
    ''' Amount cells are read or written, and the two lookup controls passed in are not touched.
    ''' </summary>
    Public Sub gs_TransferDataGridCellClick(ByRef dgTop As DrateTix.FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, _
                                    ByRef dgBottom As DrateTix.FMerge_DataGridViewEntry, _
                                    ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef cboSubCategory As DrateTix.FMerge_LookUp)
        Dim iCount As Integer
        Dim i As Integer
        Dim iRowAdd As Integer

        Try
            iCount = 0
            iRowAdd = 0
            With dgTop
                ' A top row counts as a duplicate only when all five cells match the source row:
                ' main, sub, debit account, credit account and amount. Rows with an empty main tag
                ' are skipped.
                If .Rows.Count > 0 Then
                    '---> Record all the record in 2nd Grid
                    For i = 0 To .Rows.Count - 1
                        'Here is to cater the gridview filter hv a new blank
                        If IsDBStrNull(.Rows(i).Cells("SOCIEMain").Tag) <> "" Then
                            '--> Check Duplicated Entry
                            If .Rows(i).Cells("SOCIEMain").Tag = dgBottom.Rows(iRowIndex).Cells("SOCIEMain").Tag And _
                               IsDBStrNull(.Rows(i).Cells("SOCIESub").Tag) = IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("SOCIESub").Tag) And _
                               IsDBStrNull(.Rows(i).Cells("DrCOA").Tag) = IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("DrCOA").Tag) And _
                               IsDBStrNull(.Rows(i).Cells("CrCOA").Tag) = IsDBStrNull(dgBottom.Rows(iRowIndex).Cells("CrCOA").Tag) And _
                               IsDBNumberNull(.Rows(i).Cells("Amount").Value) = IsDBNumberNull(dgBottom.Rows(iRowIndex).Cells("Amount").Value) Then '-->Duplicate Debit
                                iCount = iCount + 1
                            End If
                        End If
                    Next
                End If
            End With

            ' One match is enough. The duplicate is reported as a warning through the error
            ' handler, and nothing is added.
            If iCount > 0 Then
                gclsError.gf_ErrorHandler("DuplicatedPostingFailed", MessageBoxButtons.OK, MessageBoxIcon.Warning, False)
                Exit Sub
            End If


            With dgTop
                ' Count - 2 targets the row just above the last one, which is where Rows.Add
                ' places a row when the grid keeps its trailing new-row placeholder. For example,
                ' three data rows plus the placeholder give Count 4; after Add, Count is 5 and the
                ' new row is at index 3.
                .Rows.Add()
                iRowAdd = .Rows.Count - 2
                ' Both Tag and Value are copied: the Tag holds the code that the duplicate check
                ' compares, and the Value holds the text shown.
                .Rows(iRowAdd).Cells("SOCIEMain").Tag = dgBottom.Rows(iRowIndex).Cells("SOCIEMain").Tag
                .Rows(iRowAdd).Cells("SOCIEMain").Value = dgBottom.Rows(iRowIndex).Cells("SOCIEMain").Value
                .Rows(iRowAdd).Cells("SOCIESub").Tag = dgBottom.Rows(iRowIndex).Cells("SOCIESub").Tag
                .Rows(iRowAdd).Cells("SOCIESub").Value = dgBottom.Rows(iRowIndex).Cells("SOCIESub").Value
                ' The copied sub, account and amount cells are made white and editable. The main
                ' cell keeps whatever style and read-only state the grid gives it.
                .Rows(iRowAdd).Cells("SOCIESub").Style.BackColor = Color.White
                .Rows(iRowAdd).Cells("SOCIESub").ReadOnly = False
                .Rows(iRowAdd).Cells("DrCOA").Tag = dgBottom.Rows(iRowIndex).Cells("DrCOA").Tag
                .Rows(iRowAdd).Cells("DrCOA").Value = dgBottom.Rows(iRowIndex).Cells("DrCOA").Value
                .Rows(iRowAdd).Cells("DrCOA").Style.BackColor = Color.White
                .Rows(iRowAdd).Cells("DrCOA").ReadOnly = False
                .Rows(iRowAdd).Cells("CrCOA").Tag = dgBottom.Rows(iRowIndex).Cells("CrCOA").Tag
                .Rows(iRowAdd).Cells("CrCOA").Value = dgBottom.Rows(iRowIndex).Cells("CrCOA").Value
                .Rows(iRowAdd).Cells("CrCOA").Style.BackColor = Color.White
                .Rows(iRowAdd).Cells("CrCOA").ReadOnly = False
                .Rows(iRowAdd).Cells("Amount").Value = dgBottom.Rows(iRowIndex).Cells("Amount").Value
                .Rows(iRowAdd).Cells("Amount").Style.BackColor = Color.White
                .Rows(iRowAdd).Cells("Amount").ReadOnly = False
                ' Selecting the amount cell leaves the new row ready for the amount to be changed.
                .Rows(iRowAdd).Cells("Amount").Selected = True
            End With

            ' The success message is shown only after the row has been added and filled.
            gclsError.gf_ErrorHandler("PostSuccess", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

#End Region

End Class
