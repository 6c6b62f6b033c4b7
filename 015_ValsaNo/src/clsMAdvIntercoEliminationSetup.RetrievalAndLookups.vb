' Saves and deletes an advanced intercompany elimination setup through stored procedures, and sets
' up the lookup and number-box editors for the grids on its form. Each save helper walks a grid
' row by row, skips rows whose required cell tags are empty, fills one fixed set of SqlParameter
' objects and runs an insert procedure for each row that qualifies. A helper returns False after
' passing any exception to the shared error handler. Deletion can wrap the detail delete, an audit
' insert and the main delete in one transaction. The entity lookups key each entity as "code|No"
' for main entities or "code|Yes" for reference entities, and the percentage save splits that
' format apart again.
Imports System.Data.SqlClient
Imports DrateTix
Imports FMergeBusiness
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsConnection
Imports System.Windows.Forms
Imports FMergeBusiness.clsExtended

Partial Public Class clsMAdvIntercoEliminationSetup
    Inherits clsData

#Region "Save"
    ''' <summary>
    ''' Inserts one stock detail row for each grid row whose BookEntity, DealEntity and Inventory
    ''' tags are all non-empty; other rows are skipped without notice. The result stays True unless
    ''' an exception occurs. The catch ends the loop, so rows before the failing one have already
    ''' been sent.
    ''' </summary>
    Private Function gf_SaveStock(ByRef sFinCode As String, _
                               ByRef dgCOAAll As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveStock = True
            Dim sSP As String = "Finproc_M_AdvInterco_Elimination_Detail_StockInsert"

            ' These parameter objects are made once and reused for every row: each iteration
            ' overwrites their Value and wraps the same objects in a new array.
            Dim prmFinAdvIntercoCode As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmFinEntityCode As New SqlParameter("@Fin_IntercoEntityCode", SqlDbType.Int)
            Dim prmFinEntityDealCode As New SqlParameter("@Fin_IntercoEntityDealCode", SqlDbType.Int)
            Dim prmFinAdvStockCode As New SqlParameter("@Fin_Adv_StockCode", SqlDbType.Int)
            Dim prmBookEntityIsReference As New SqlParameter("@BookEntityIsReference", SqlDbType.Bit)
            Dim prmDealEntityIsReference As New SqlParameter("@DealEntityIsReference", SqlDbType.Bit)

            With dgCOAAll
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            ' Any non-empty string compares greater than "", so each test is a
                            ' non-empty check. VB's And evaluates all three conditions.
                            If IsDBStrNull(.Cells("BookEntity").Tag) > "" And IsDBStrNull(.Cells("DealEntity").Tag) > "" And IsDBStrNull(.Cells("Inventory").Tag) > "" Then
                                ' The parameter is typed Int, so sFinCode must hold an integer
                                ' string for the procedure call to succeed.
                                prmFinAdvIntercoCode.Value = sFinCode
                                prmFinEntityCode.Value = .Cells("BookEntity").Tag
                                prmFinEntityDealCode.Value = .Cells("DealEntity").Tag
                                prmFinAdvStockCode.Value = .Cells("Inventory").Tag
                                ' Only the exact text No gives False; any other cell value marks
                                ' the book entity as a reference.
                                If .Cells("BookEntityReference").Value = "No" Then
                                    prmBookEntityIsReference.Value = False
                                Else
                                    prmBookEntityIsReference.Value = True
                                End If
                                If .Cells("DealEntityReference").Value = "No" Then
                                    prmDealEntityIsReference.Value = False
                                Else
                                    prmDealEntityIsReference.Value = True
                                End If
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, _
                                    New SqlParameter() {prmFinAdvIntercoCode, prmFinEntityCode, prmFinEntityDealCode, _
                                                        prmFinAdvStockCode, prmBookEntityIsReference, prmDealEntityIsReference})
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveStock = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts one journal line for each row that has both AccountCode and AccountDesc tags. Only
    ''' the AccountDesc tag is sent as the chart-of-accounts code, so that tag must hold the account
    ''' key.
    ''' </summary>
    Private Function gf_SaveExtra(ByRef sFinCode As String, _
                               ByRef dgCOAJournal As FMerge_DataGridViewEntry) As Boolean
        Try
            gf_SaveExtra = True
            Dim sSP As String = "Finproc_M_AdvInterco_Elimination_Detail_ExtraInsert"

            Dim prmFinAdvIntercoCode As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmFinCOACode As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim prmDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim prmCredit As New SqlParameter("@Credit", SqlDbType.Float)
            With dgCOAJournal
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("AccountCode").Tag) > "" And IsDBStrNull(.Cells("AccountDesc").Tag) > "" Then
                                prmFinAdvIntercoCode.Value = sFinCode
                                prmFinCOACode.Value = .Cells("AccountDesc").Tag
                                ' Debit and Credit go through IsDBNumberNull before reaching the
                                ' Float parameters, so both amounts are sent for every qualifying
                                ' row, even when one side is blank.
                                prmDebit.Value = IsDBNumberNull(.Cells("Debit").Value)
                                prmCredit.Value = IsDBNumberNull(.Cells("Credit").Value)
                                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, _
                                    New SqlParameter() {prmFinAdvIntercoCode, prmFinCOACode, prmDebit, prmCredit})
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
            gf_SaveExtra = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts each selling/buying entity pair with its percentage and NCI percentage. The EntityI
    ''' and EntityII tags use the "code|flag" keys built by the entity lookup query. For example,
    ''' "12|Yes" splits into {"12","Yes"} and sends code 12 with reference True, while "12|No" sends
    ''' reference False.
    ''' </summary>
    Private Function gf_SaveUserDefinePercentage(ByRef sFinCode As String, _
                                    ByRef dgvUserDefinePercentage As FMerge_DataGridViewEntry) As Boolean

        Try
            gf_SaveUserDefinePercentage = True
            Dim sSP As String = "Finproc_M_AdvInterco_Detail_Elimination_UserDefinePercentageInsert"
            Dim prmFin_AdvInterco_Code As New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            Dim prmSellingEntityCode As New SqlParameter("@SellingEntityCode", SqlDbType.Int)
            Dim prmBuyingEntityCode As New SqlParameter("@BuyingEntityCode", SqlDbType.Int)
            Dim prmPercentage As New SqlParameter("@Percentage", SqlDbType.Float)
            Dim prmNCIPercentage As New SqlParameter("@NCIPercentage", SqlDbType.Float)
            Dim prmSellingEntityReference As New SqlParameter("@SellingEntityReference", SqlDbType.Bit)
            Dim prmBuyingEntityReference As New SqlParameter("@BuyingEntityReference", SqlDbType.Bit)

            With dgvUserDefinePercentage
                If .Rows.Count > 0 Then
                    For i As Integer = 0 To .Rows.Count - 1
                        With .Rows(i)
                            If IsDBStrNull(.Cells("EntityI").Tag) <> "" And IsDBStrNull(.Cells("EntityII").Tag) <> "" Then
                                Dim arrSellingEntity() As String = Split(Trim(.Cells("EntityI").Tag), "|")
                                Dim arrBuyingEntity() As String = Split(Trim(.Cells("EntityII").Tag), "|")
                                ' Split always returns at least one element, so these checks pass
                                ' for any tag. Reading element 1 requires a pipe in the tag; a tag
                                ' without one raises an exception, which ends the loop through the
                                ' catch with False.
                                If arrSellingEntity.Length > 0 Then
                                    If arrBuyingEntity.Length > 0 Then
                                        prmFin_AdvInterco_Code.Value = sFinCode
                                        prmSellingEntityCode.Value = arrSellingEntity(0)
                                        prmBuyingEntityCode.Value = arrBuyingEntity(0)
                                        prmPercentage.Value = IsDBNumberNull(.Cells("Percentage").Value)
                                        prmNCIPercentage.Value = IsDBNumberNull(.Cells("NCI").Value)

                                        ' Only an exact "No" after the pipe marks the entity as a
                                        ' main entity; any other flag text is treated as a
                                        ' reference entity.
                                        If arrSellingEntity(1) = "No" Then
                                            prmSellingEntityReference.Value = False
                                        Else
                                            prmSellingEntityReference.Value = True
                                        End If

                                        If arrBuyingEntity(1) = "No" Then
                                            prmBuyingEntityReference.Value = False
                                        Else
                                            prmBuyingEntityReference.Value = True
                                        End If
                                        gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, _
                                            New SqlParameter() {prmFin_AdvInterco_Code, prmSellingEntityCode, prmBuyingEntityCode, _
                                                                prmPercentage, prmNCIPercentage, prmSellingEntityReference, prmBuyingEntityReference})
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            gf_SaveUserDefinePercentage = False
        End Try
    End Function

    ''' <summary>
    ''' Returns the trimmed description of the main record for the current GroupId and the given
    ''' code. It returns "" when no row matches or when any error occurs, and the error is not
    ''' reported.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String

        Dim dsTemp As New DataSet
        Dim sSQL As String
        Try
            gf_RetrieveRecord = ""
            ' Single quotes in the code are doubled so the value stays inside one SQL string
            ' literal.
            sSQL = "SELECT Fin_Interco_Description " &
                   "FROM M_AdvInterco_Elimination_Main WITH (NOLOCK) " &
                   "WHERE GroupCode = '" & GroupId & "' AND " &
                   "Fin_AdvInterco_Code = '" & Replace(sFinCode, "'", "''") & "'"
            dsTemp = gf_ExecuteDataset(sSQL)
            With dsTemp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            gf_RetrieveRecord = Trim(.Rows(0)("Fin_Interco_Description"))
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_RetrieveRecord = ""
        End Try
    End Function

    ''' <summary>
    ''' Deletes a setup by code. An empty code exits at once with the Boolean default of False. With
    ''' bAll False, only the detail delete procedure runs and no transaction is begun here. With
    ''' bAll True, the detail delete, the audit insert and the main delete run together in one
    ''' transaction and are committed at the end.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sInterCoCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean

        Dim prmFinInterCoCode As SqlParameter
        Dim sSP As String
        Dim sInterCoDesc As String = ""
        Try
            If sInterCoCode = "" Then Exit Function

            If bAll = True Then gf_BeginTrans()

            prmFinInterCoCode = New SqlParameter("@Fin_AdvInterco_Code", SqlDbType.Int)
            prmFinInterCoCode.Value = sInterCoCode

            sSP = "Finproc_M_AdvInterco_Elimination_Delete"
            gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, New SqlParameter() {prmFinInterCoCode})
            If bAll = True Then

                ' The description is read after the detail delete but before the main delete,
                ' while the main row still exists, so the audit entry can record it.
                sInterCoDesc = gf_RetrieveRecord(sInterCoCode)
                ' If the audit insert fails, the detail delete already run is rolled back along
                ' with everything else in the transaction.
                If gf_AuditTrialInsert(sFormName, "", "", "", "", sInterCoDesc, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    Call gf_RollbackTrans()
                    gf_DeleteRecord = False
                    Exit Function
                End If
                sSP = "Finproc_M_AdvInterco_Elimination_Main_Delete"
                gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sSP, New SqlParameter() {prmFinInterCoCode})
            End If

            If bAll = True Then gf_CommitTrans()

            gf_DeleteRecord = True
        Catch ex As Exception
            ' A rollback happens only when this method began the transaction itself.
            If bAll = True Then Call gf_RollbackTrans()
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
        End Try
    End Function

#End Region

#Region "Datagrid"
    ''' <summary>
    ''' Configures the editor for a clicked column. Column 1 gets a tax-rate lookup that shows
    ''' Description, is ordered by Code and is limited to the current group. Columns 2 and 3 get a
    ''' number box, and other columns get nothing.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgvElimination As FMerge_DataGridViewEntry, ByRef iClickColumn As Integer)

        Dim sViewField As String
        Dim sTableName As String
        Dim sCriteria As String
        Try
            Select Case iClickColumn
                Case 1
                    sTableName = "SELECT Fin_TaxRateCode, Code, Description" & _
                                 " FROM M_TaxRate_Main WITH (NOLOCK)"
                    sCriteria = "WHERE GroupCode = '" & GroupId & "' ORDER BY Code"
                    sViewField = "Description"
                    Call dgvElimination.AddLookupData( _
                            dgvElimination.Columns(iClickColumn).Tag, strConnection, _
                            sTableName, sCriteria, sViewField, "", _
                            "ValsaNo", "M_Interco_TaxRate_Setup", True)
                Case 2, 3
                    Call dgvElimination.AddNumberBox(False, 15, 0)
            End Select
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub
    ''' <summary>
    ''' Configures the editor for the exclusion grid. Columns 2 and 3 get an entity lookup, limited
    ''' to keys returned by pclsTrxInterco for the detail grid. Columns 4 and 5 get a stock lookup,
    ''' limited to the stock codes ticked in dgCOASelect.
    ''' </summary>
    Public Sub gf_COA_ExcludeDatagridLookupColumn(ByRef dgCOAExclude As FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef dgCOASelect As FMerge_DataGridViewEntry, ByVal ClickRow As Integer)

        Dim sSQL As String
        Dim sField As String
        Dim sCriteria As String
        Dim sExcludeCOAMainCode As String = ""
        Dim sSelectedAdvIntercoCode As String = ""
        Dim i As Integer = 0
        Try
            Select Case ClickColumn
                Case 2, 3
                    ' The returned key list must be empty or a comma-terminated list of quoted
                    ' keys, because "'0'" is appended to it. Every key from the query below ends
                    ' in |No or |Yes, so '0' never matches; an empty list therefore gives a lookup
                    ' with no rows.
                    If pclsTrxInterco.gf_ExcludeCOAMainRetreieveRecord(dgDetailEntry, sExcludeCOAMainCode) = False Then Exit Sub
                    ' The query merges main entities and reference entities into one list. Keys
                    ' are suffixed |No or |Yes so the key itself records which table the code came
                    ' from.
                    sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                           "  ( " & _
                           "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK) " & _
                           "      WHERE Group_Code='" & GroupId & "' " & _
                           "      UNION ALL " & _
                           "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                           "      WHERE GroupCode = '" & GroupId & "' " & _
                           "  ) " & _
                           "SELECT * FROM tblTemp "

                    sCriteria = "WHERE Fin_Entity_Main_Code IN (" & sExcludeCOAMainCode & "'0') " & _
                                "ORDER BY Description"
                    sField = "Description"

                    Call dgCOAExclude.AddLookupData( _
                            dgCOAExclude.Columns(ClickColumn).Tag, strConnection, _
                            sSQL, sCriteria, sField, "", _
                            "", _
                            "", True)

                Case 4, 5
                    ' Builds a comma-terminated list of the ticked stock codes. For example,
                    ' ticking codes 4 and 9 gives "4,9,", and the criteria below turn it into IN
                    ' (4,9,0). If rows exist but none is ticked, the list is just (0). The message
                    ' appears only when the grid has no rows at all.
                    With dgCOASelect '----assign selected inventory code to criteria----
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                With .Rows(i)
                                    If .Cells("Select").Value = True Then
                                        sSelectedAdvIntercoCode = sSelectedAdvIntercoCode & .Cells("Fin_Adv_StockCode").Value & ","
                                    End If
                                End With
                            Next
                        Else
                            MsgBox("No default inventory code is selected at Select Inventory Code")
                            Exit Sub
                        End If
                    End With

                    sSQL = "SELECT Fin_Adv_StockCode, Code, Description " & _
                           "FROM M_AdvInterCo_Stock_Main WITH (NOLOCK)"
                    sCriteria = "WHERE GroupCode = '" & GroupId & "' AND" & _
                                "       Fin_Adv_StockCode IN (" & sSelectedAdvIntercoCode & "0) " & _
                                "ORDER BY Code"

                    ' Column 4 displays the stock Code and column 5 its Description; both come
                    ' from the same query.
                    If ClickColumn = 4 Then
                        sField = "Code"
                    Else
                        sField = "Description"
                    End If

                    Call dgCOAExclude.AddLookupData( _
                            dgCOAExclude.Columns(ClickColumn).Tag, strConnection, _
                            sSQL, sCriteria, sField, "", _
                            "ValsaNo", "M_AdvInterCo_Stock_Setup", True)
            End Select
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after a stock code or description is picked in column 2 or 3. It takes the stock key
    ''' from the selected cell's tag, reloads that stock row and fills the paired cell. A pick in
    ''' column 2 fills the description into column 3, and a pick in column 3 fills the code into
    ''' column 2; both cells carry the key as their tag.
    ''' </summary>
    Public Sub gf_GetChartOfAccDesc(ByRef dgCOA As FMerge_DataGridViewEntry, ByRef iCol As Integer)

        Dim cell As DataGridViewCell
        Dim dsInterCoDesc As New DataSet
        Dim sJoinCodeANDDesc As String
        Try
            With dgCOA
                ' When the value is cleared, the tag is cleared too, so the save helpers skip the
                ' row.
                If IsDBStrNull(.SelectedCells(0).Value) = "" Then
                    .SelectedCells(0).Tag = ""
                    Exit Sub
                End If
                If IsDBStrNull(.SelectedCells(0).Tag) > "" Then
                    cell = .Item(.SelectedCells(0).ColumnIndex, .SelectedCells(0).RowIndex)
                    sJoinCodeANDDesc = cell.Tag
                    dsInterCoDesc = gf_RetrieveAdvIntercoSetup(sJoinCodeANDDesc)
                    cell.Tag = sJoinCodeANDDesc

                    ' Errors, including a stock key with no matching row, are ignored by the empty
                    ' catch, and the paired cell is left unchanged.
                    Select Case iCol
                        Case 2, 3
                            If iCol = 2 Then
                                .Item(3, .SelectedCells(0).RowIndex).Tag = dsInterCoDesc.Tables(0).Rows(0)("Fin_Adv_StockCode")
                                .Item(3, .SelectedCells(0).RowIndex).Value = dsInterCoDesc.Tables(0).Rows(0)("Description")
                            Else
                                .Item(2, .SelectedCells(0).RowIndex).Tag = dsInterCoDesc.Tables(0).Rows(0)("Fin_Adv_StockCode")
                                .Item(2, .SelectedCells(0).RowIndex).Value = dsInterCoDesc.Tables(0).Rows(0)("Code")
                            End If
                    End Select
                End If
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns a dataset holding the stock row for the current GroupId and the given key. Its first
    ''' table is empty when nothing matches. Single quotes in the key are doubled before it is
    ''' placed in the SQL text.
    ''' </summary>
    Public Function gf_RetrieveAdvIntercoSetup(ByRef sFinCode As String) As DataSet

        Dim sSQL As String
        sSQL = "SELECT Fin_Adv_StockCode, Code, Description " & _
               "FROM M_AdvInterCo_Stock_Main WITH (NOLOCK) " & _
               "WHERE GroupCode = '" & GroupId & "' AND " & _
               "Fin_Adv_StockCode = '" & Replace(sFinCode, "'", "''") & "'"
        Return gf_ExecuteDataset(sSQL)
    End Function

    ''' <summary>
    ''' Configures the editor for the percentage grid. Columns 0 and 1 choose the selling and buying
    ''' entities from the same merged entity list, limited to the keys returned by pclsTrxInterco.
    ''' Columns 2 and 3 get number boxes.
    ''' </summary>
    Public Sub gf_UserDefinePercentageDatagridLookupColumn(ByRef dgUserDefinePercentage As FMerge_DataGridViewEntry, _
                                                            ByRef iClickColumn As Integer, _
                                                            ByRef dgDetailEntry As FMerge_DataGridViewEntry, _
                                                            ByVal iClickRow As Integer)


        Dim sSQL As String
        Dim sField As String
        Dim sCriteria As String
        Dim sExcludeEntityMainCode As String = ""
        Dim sSelectedAdvIntercoCode As String = ""
        Dim i As Integer = 0
        Try
            Select Case iClickColumn
                Case 0, 1
                    If pclsTrxInterco.gf_ExcludeCOAMainRetreieveRecord(dgDetailEntry, sExcludeEntityMainCode) = False Then Exit Sub
                    sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                           "  ( " & _
                           "      SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK) " & _
                           "      WHERE Group_Code='" & GroupId & "' " & _
                           "      UNION ALL " & _
                           "      SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK) " & _
                           "      WHERE GroupCode = '" & GroupId & "' " & _
                           "  ) " & _
                           "SELECT * FROM tblTemp "

                    ' Each entity column excludes the entity already chosen in the other column of
                    ' the same row, so a row cannot pair an entity with itself. For example, if
                    ' column 1's tag is "12|No", clicking column 0 adds NOT IN ('12|No','0').
                    If iClickColumn = 0 Then
                        ' The other cell's Value decides whether an exclusion is added, but the
                        ' exclusion itself uses that cell's Tag, which holds the code|flag key.
                        If IsDBStrNull(dgUserDefinePercentage.Rows.Item(iClickRow).Cells(1).Value) = "" Then
                            sCriteria = "WHERE Fin_Entity_Main_Code IN (" & sExcludeEntityMainCode & "'0') "
                        Else
                            sCriteria = "WHERE Fin_Entity_Main_Code IN (" & sExcludeEntityMainCode & "'0') " & _
                                        "AND Fin_Entity_Main_Code NOT IN ('" & dgUserDefinePercentage.Rows.Item(iClickRow).Cells(1).Tag & "', '0') "
                        End If
                    Else
                        If IsDBStrNull(dgUserDefinePercentage.Rows.Item(iClickRow).Cells(0).Value) = "" Then
                            sCriteria = "WHERE Fin_Entity_Main_Code IN (" & sExcludeEntityMainCode & "'0') "
                        Else
                            sCriteria = "WHERE Fin_Entity_Main_Code IN (" & sExcludeEntityMainCode & "'0') " & _
                                        "AND Fin_Entity_Main_Code NOT IN ('" & dgUserDefinePercentage.Rows.Item(iClickRow).Cells(0).Tag & "', '0') "
                        End If
                    End If

                    ' The ORDER BY is appended after whichever branch built the WHERE clause, so
                    ' it always comes last.
                    sCriteria = sCriteria & " ORDER BY Description"

                    sField = "Description"

                    Call dgUserDefinePercentage.AddLookupData( _
                            dgUserDefinePercentage.Columns(iClickColumn).Tag, strConnection, _
                            sSQL, sCriteria, sField, "", _
                            "", _
                            "", True)

                Case 2, 3
                    Call dgUserDefinePercentage.AddNumberBox(False, 15, 0)
            End Select
        Catch ex As Exception
            Call gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

#End Region

End Class
