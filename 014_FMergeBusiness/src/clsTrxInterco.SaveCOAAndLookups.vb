' Saves the intercompany detail data through stored procedures and builds the grid lookups used to
' enter it. Exclusions and extra journal lines are sent one grid row at a time. The selected
' accounts and ledger accounts are sent as a single call that passes a database table name.
' gf_DeleteRecord removes the detail rows and can also remove the main row, wrapping both in its
' own transaction with an audit entry. The lookup methods join the level-four chart of accounts up
' through levels three to one, and limit entity lookups to the entities ticked in the detail grid.
' They get that list from gf_ExcludeCOAMainRetreieveRecord, which builds it as a comma-terminated
' string.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports DrateTix
Imports Microsoft.Office.Interop

Partial Public Class clsTrxInterco
    Inherits clsData

    ''' <summary>
    ''' Calls the exclude-insert procedure once for each grid row whose EntityI and EntityII Tags
    ''' are both non-empty, and silently skips any other row. The result is True unless an exception
    ''' occurs. In that case the error handler runs and False is returned, and rows already sent
    ''' stay written unless a surrounding transaction is rolled back.
    ''' </summary>
    Private Function gf_SaveCOAExclude(ByRef sFinCode As String, ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            ' Setting the result first means every path that ends without an exception reports
            ' success, including an empty grid.
            gf_SaveCOAExclude = True
            Dim sProcName As String

            sProcName = "Finproc_Trx_Interco_Detail_COA_ExcludeInsert"
            ' The seven parameter objects are built once and reused for every row; only their
            ' Value properties change before each call.
            Dim pParamFin_IntercoCode As New SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            Dim pParamEntityCodeI As New SqlParameter("@EntityCodeI", SqlDbType.Int)
            Dim pParamEntityCodeII As New SqlParameter("@EntityCodeII", SqlDbType.Int)
            Dim pParamExcludeAllCode As New SqlParameter("@ExcludeAllCode", SqlDbType.Bit)
            Dim pParamFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim pEntity1IsReference As New SqlParameter("@Entity1IsReference", SqlDbType.Bit)
            Dim pEntity2IsReference As New SqlParameter("@Entity2IsReference", SqlDbType.Bit)
            With dgCOAExclude
                If .Rows.Count > 0 Then
                    For iRowLoop As Integer = 0 To .Rows.Count - 1
                        With .Rows(iRowLoop)
                            ' The comparison with "" is a string comparison, so it is true for any
                            ' non-empty Tag. The Tag is split below in the same "code|Yes" or
                            ' "code|No" shape that the entity lookup query produces.
                            If clsExtended.IsDBStrNull(.Cells("EntityI").Tag) > "" And clsExtended.IsDBStrNull(.Cells("EntityII").Tag) > "" Then
                                ' Element 0 is the numeric entity code and element 1 is the
                                ' reference marker. For example, "15|Yes" gives entity code 15
                                ' with the reference flag True.
                                Dim arrEntityI() As String = Split(Trim(.Cells("EntityI").Tag), "|")
                                Dim arrEntityII() As String = Split(Trim(.Cells("EntityII").Tag), "|")
                                If arrEntityI.Length > 0 Then
                                    If arrEntityII.Length > 0 Then

                                        ' The string code is bound to an Int parameter, so a
                                        ' non-numeric value fails only when the command executes,
                                        ' and it then lands in the Catch.
                                        pParamFin_IntercoCode.Value = sFinCode
                                        pParamEntityCodeI.Value = arrEntityI(0)
                                        pParamEntityCodeII.Value = arrEntityII(0)


                                        ' A ticked Exclude cell excludes every account between the
                                        ' two entities, sent as ExcludeAllCode 1 with COA code 0.
                                        ' Otherwise only the single account held in AccCode's Tag
                                        ' is excluded.
                                        If .Cells("Exclude").Value = True Then
                                            pParamExcludeAllCode.Value = 1
                                            pParamFin_COA_Code.Value = 0

                                        Else
                                            pParamExcludeAllCode.Value = 0
                                            pParamFin_COA_Code.Value = .Cells("AccCode").Tag
                                        End If
                                        ' Only an exact, case-sensitive "No" gives False; any
                                        ' other marker text marks the entity as a reference
                                        ' entity.
                                        If arrEntityI(1) = "No" Then
                                            pEntity1IsReference.Value = False
                                        Else
                                            pEntity1IsReference.Value = True
                                        End If

                                        If arrEntityII(1) = "No" Then
                                            pEntity2IsReference.Value = False
                                        Else
                                            pEntity2IsReference.Value = True
                                        End If

                                        clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pParamFin_IntercoCode, pParamEntityCodeI, pParamEntityCodeII, pParamExcludeAllCode, pParamFin_COA_Code, pEntity1IsReference, pEntity2IsReference)
                                    End If
                                End If
                            End If
                        End With
                    Next
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Only the interco code and a table name reach the procedure; the rows of dtCOA are never
    ''' read. The DataTable only decides whether the call happens: with zero rows nothing is sent
    ''' and True is returned.
    ''' </summary>
    Private Function gf_SaveCOA(ByRef sFinCode As String, ByRef dtCOA As DataTable, ByRef sTempCOADBTableName As String) As Boolean

        Try

            gf_SaveCOA = True
            Dim sProcName As String


            sProcName = "Finproc_Trx_Interco_Detail_COAInsert"
            Dim pParamFin_IntercoCode As New SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            ' The parameter size limits the table name to 300 characters.
            Dim pParamTableName As New SqlParameter("@sTableName", SqlDbType.NVarChar, 300)


            With dtCOA
                If .Rows.Count > 0 Then
                    pParamFin_IntercoCode.Value = sFinCode
                    pParamTableName.Value = sTempCOADBTableName
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pParamFin_IntercoCode, pParamTableName)
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as gf_SaveCOA for the control ledger accounts. dtCOAContra is used
    ''' only as the emptiness check before the table name is passed on.
    ''' </summary>
    Private Function gf_SaveLedgerCOA(ByRef sFinCode As String, ByRef dtCOAContra As DataTable, ByRef sTempLedgerCOADBTableName As String) As Boolean

        Try

            gf_SaveLedgerCOA = True
            Dim sProcName As String

            sProcName = "Finproc_Trx_Interco_Detail_LedgerCOAInsert"
            Dim pParamFin_IntercoCode As New SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            Dim pParamTableName As New SqlParameter("@sTableName", SqlDbType.NVarChar, 300)

            With dtCOAContra
                If .Rows.Count > 0 Then
                    pParamFin_IntercoCode.Value = sFinCode
                    pParamTableName.Value = sTempLedgerCOADBTableName
                    clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pParamFin_IntercoCode, pParamTableName)
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends one insert per journal row whose AccountCode and AccountDesc Tags are both non-empty.
    ''' Rows without an account are skipped, so half-filled rows are dropped rather than failing the
    ''' save.
    ''' </summary>
    Private Function gf_SaveExtra(ByRef sFinCode As String, ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry) As Boolean

        Try

            gf_SaveExtra = True
            Dim sProcName As String

            sProcName = "Finproc_Trx_Interco_Detail_ExtraInsert"
            Dim pParamFin_IntercoCode As New SqlParameter("@Fin_IntercoCode", SqlDbType.Int)
            Dim pParamFin_COA_Code As New SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            Dim pParamDebit As New SqlParameter("@Debit", SqlDbType.Float)
            Dim pParamCredit As New SqlParameter("@Credit", SqlDbType.Float)

            With dgCOAJournal
                If .Rows.Count > 0 Then
                    For iRowLoop As Integer = 0 To .Rows.Count - 1
                        With .Rows(iRowLoop)
                            If clsExtended.IsDBStrNull(.Cells("AccountCode").Tag) > "" And clsExtended.IsDBStrNull(.Cells("AccountDesc").Tag) > "" Then
                                pParamFin_IntercoCode.Value = sFinCode
                                ' The account code bound to the procedure comes from the
                                ' AccountDesc cell's Tag, not from AccountCode's.
                                pParamFin_COA_Code.Value = .Cells("AccountDesc").Tag
                                pParamDebit.Value = clsExtended.IsDBNumberNull(.Cells("Debit").Value)
                                pParamCredit.Value = clsExtended.IsDBNumberNull(.Cells("Credit").Value)
                                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, sProcName, pParamFin_IntercoCode, pParamFin_COA_Code, pParamDebit, pParamCredit)
                            End If
                        End With
                    Next
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns the description of the interco main record for the current company, or "" when there
    ''' is no row or any exception occurs. gf_DeleteRecord uses it to fill the audit entry.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sFinCode As String) As String
        Try
            Dim sReturn As String
            sReturn = ""
            Dim ds As New DataSet

            Dim stSql As String
            ' Quotes in sFinCode are doubled so the value stays inside the SQL string literal.
            ' WITH (NOLOCK) reads the row without waiting on other transactions' locks.
            stSql = "SELECT Fin_Interco_Description FROM Trx_Interco_Main WITH (NOLOCK) WHERE Groupcode = '" & gCompanyCode & "' AND Fin_Interco_Code = '" & Replace(sFinCode, "'", "''") & "'"
            ds = clsConnection.gf_ExecuteDataset(stSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first row is used. A DBNull description makes CStr throw,
                            ' and the Catch then returns "".
                            sReturn = CStr(.Rows(0).Item("Fin_Interco_Description"))
                        End If
                    End With
                End If
            End With
            Return sReturn


        Catch ex As Exception
            Return ""

        End Try
    End Function

    ''' <summary>
    ''' With bAll False, only the detail rows are deleted, and no transaction is begun or ended
    ''' here. With bAll True, it opens a transaction, deletes the detail, writes the audit entry,
    ''' deletes the main row and commits. An empty code leaves without touching the database and
    ''' returns the default False.
    ''' </summary>
    Public Overloads Function gf_DeleteRecord(ByRef sInterCoCode As String, ByRef bAll As Boolean, ByRef sFormName As String) As Boolean

        Try
            Dim sDescription As String = ""

            If sInterCoCode = "" Then Exit Function

            If bAll = True Then
                clsConnection.gf_BeginTrans()
            End If

            Dim pParamFin_Interco_Code As New SqlParameter("@Fin_Interco_Code", SqlDbType.Int)
            pParamFin_Interco_Code.Value = sInterCoCode

            Dim stProcName As String
            stProcName = "Finproc_Trx_Interco_DetailDelete"
            clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, stProcName, pParamFin_Interco_Code)

            If bAll = True Then

                ' The description is read after the detail delete but before the main delete,
                ' while the main row still exists in the same transaction.
                sDescription = gf_RetrieveRecord(sInterCoCode)
                ' A failed audit insert rolls back the detail delete too and returns False, so the
                ' main row is never removed without its audit entry.
                If clsExtended.gf_AuditTrialInsert(sFormName, "", "", "", "", sDescription, "", "", "", "", "", "", "", "", "Delete", True, "") = False Then
                    clsConnection.gf_RollbackTrans()
                    Return False
                End If

                ' The same parameter object is reused. Running inside the same transaction means
                ' the detail and main deletes are committed or rolled back together.
                stProcName = "Finproc_Trx_Interco_MainDelete"
                clsConnection.gf_ExecuteStoredProcedure(True, CommandType.StoredProcedure, stProcName, pParamFin_Interco_Code)
            End If

            If bAll = True Then
                clsConnection.gf_CommitTrans()
            End If
            gf_DeleteRecord = True

            Exit Function

        Catch ex As Exception
            ' Rolls back only when this call opened the transaction, which leaves a caller's
            ' transaction alone when bAll is False.
            If bAll Then
                clsConnection.gf_RollbackTrans()
            End If
            gclsError.gf_ErrorHandler(ex, True)
            gf_DeleteRecord = False
            Exit Function
        End Try


    End Function


    ''' <summary>
    ''' For column 0 it attaches an entity lookup limited to the entities ticked in dgDetailEntry.
    ''' For columns 1 and 2 it attaches an account lookup from the chart of accounts. Any other
    ''' column gets no lookup.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, ByRef iClickColumn As Integer, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByVal ClickRow As Integer)
        Try
            Dim sSQL As String
            Dim sFilter As String = ""
            Dim sDefaultValueMember As String
            Dim sExcludeCOA As String = ""

            Select Case iClickColumn
                Case 0
                    ' If the detail grid has no rows, the helper has already shown its message, so
                    ' no lookup is attached.
                    If gf_ExcludeCOAMainRetreieveRecord(dgDetailEntry, sExcludeCOA) = False Then
                        Exit Sub
                    End If
                    ' The CTE merges main entities and entity references into one list. It appends
                    ' "|No" or "|Yes" to each code, so equal codes from the two tables stay
                    ' distinct and the save routine can recover the reference flag.
                    sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                            "  (" & _
                            "       SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK)" & _
                            "       WHERE Group_Code='" & GroupId & "'" & _
                            "       UNION ALL" & _
                            "       SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK)" & _
                            "       WHERE GroupCode = '" & GroupId & "'" & _
                            "   ) SELECT * FROM tblTemp "

                    ' sExcludeCOA holds the ticked entities, which the lookup is limited to. Each
                    ' entry already ends with a comma, and the trailing '0' closes the list. For
                    ' example, two ticked rows give IN ('15|No','3|Yes','0').
                    sFilter = "WHERE Fin_Entity_Main_Code IN (" & sExcludeCOA & "'0') ORDER BY Description"
                    sDefaultValueMember = "Description"
                    dgCOAJournal.AddLookupData(CType(dgCOAJournal.Columns(iClickColumn).Tag, String), clsConnection.strConnection, sSQL, sFilter, sDefaultValueMember, "", "", "", True)
                Case 1, 2
                    sSQL = "SELECT Fin_COA_Code, COA_Code As [Account], A.Description" & _
                    " FROM M_COA_LevelFour A WITH (NOLOCK)" & _
                    " INNER JOIN M_COA_LevelThree B WITH (NOLOCK) ON" & _
                    "      A.Fin_COA_LevelThree_Code = B.Fin_COA_LevelThree_Code" & _
                    "      INNER JOIN M_COA_LevelTwo C WITH (NOLOCK) ON B.Fin_COA_LevelTwo_Code = C.Fin_COA_LevelTwo_Code" & _
                    "      INNER JOIN M_COA_LevelOne D WITH (NOLOCK) ON C.Fin_COA_LevelOne_Code = D.Fin_COA_LevelOne_Code "
                    ' The current profit-and-loss account gCurrentPL is kept out of the list. The
                    ' CAST to NUMERIC sorts codes by value, so "100" follows "20" instead of
                    ' preceding it as text would.
                    sFilter = "WHERE A.GroupCode='" & gCompanyCode & "' AND Fin_COA_Code<> " & gCurrentPL & " ORDER BY CAST(COA_Code as NUMERIC) "
                    ' Column 1 searches and displays by account number; column 2 does so by
                    ' description.
                    If iClickColumn = 1 Then
                        sDefaultValueMember = "Account"
                    Else
                        sDefaultValueMember = "Description"
                    End If

                    dgCOAJournal.AddLookupData(CType(dgCOAJournal.Columns(iClickColumn).Tag, String), clsConnection.strConnection, sSQL, sFilter, sDefaultValueMember, "", "ObreRix", "M_COA_LevelFour", True)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Journal-grid overload. Columns 0 and 1 get the same chart-of-accounts lookup, keyed by
    ''' account number or description, and columns 2 and 3 get a numeric entry box for the amounts.
    ''' </summary>
    Public Sub gf_DatagridLookupColumn(ByRef dgCOAJournal As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer)
        Try
            Dim sMember As String
            Dim sSQL As String
            Dim sFilter As String = ""

            Select Case ClickColumn
                Case 0, 1
                    sSQL = "SELECT Fin_COA_Code, COA_Code As [Account], M_COA_LevelFour.Description" & _
                          " FROM M_COA_LevelFour WITH (NOLOCK)" & _
                          " INNER JOIN M_COA_LevelThree WITH (NOLOCK) ON" & _
                          "      M_COA_LevelFour.Fin_COA_LevelThree_Code = M_COA_LevelThree.Fin_COA_LevelThree_Code" & _
                          "      INNER JOIN M_COA_LevelTwo WITH (NOLOCK) ON" & _
                          "      M_COA_LevelThree.Fin_COA_LevelTwo_Code = M_COA_LevelTwo.Fin_COA_LevelTwo_Code" & _
                          "      INNER JOIN M_COA_LevelOne WITH (NOLOCK) ON" & _
                          "      M_COA_LevelTwo.Fin_COA_LevelOne_Code = M_COA_LevelOne.Fin_COA_LevelOne_Code "
                    ' The filter is identical to the other overload's, so both grids offer the
                    ' same accounts in the same numeric order.
                    sFilter = "WHERE M_COA_LevelFour.GroupCode='" & gCompanyCode & "' AND Fin_COA_Code<> " & gCurrentPL & " ORDER BY CAST(COA_Code as NUMERIC) "

                    If ClickColumn = 0 Then
                        sMember = "Account"
                    Else
                        sMember = "Description"
                    End If
                    dgCOAJournal.AddLookupData(CType(dgCOAJournal.Columns(ClickColumn).Tag, String), clsConnection.strConnection, sSQL, sFilter, sMember, "", "ObreRix", "M_COA_LevelFour", True)

                Case 2, 3
                    dgCOAJournal.AddNumberBox(False, 0, 0)
                    Exit Sub
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' In the exclusion grid, columns 0 and 1 pick entities from the ticked detail rows. Columns 2
    ''' and 3 are limited to accounts already chosen in the COA selection grid and the control
    ''' ledger grid.
    ''' </summary>
    Public Sub gf_COA_ExcludeDatagridLookupColumn(ByRef dgCOAExclude As DrateTix.FMerge_DataGridViewEntry, ByRef ClickColumn As Integer, ByRef dgDetailEntry As DrateTix.FMerge_DataGridViewEntry, ByRef dgCOASelect As DrateTix.FMerge_DataGridViewEntry, ByVal ClickRow As Integer, ByRef dgCOALedger As DrateTix.FMerge_DataGridViewEntry)
        Try
            Dim sExcludeCOA As String = ""
            Dim sSQL As String
            Dim sMember As String
            Dim sFilter As String = ""

            Select Case ClickColumn
                Case 0, 1
                    If gf_ExcludeCOAMainRetreieveRecord(dgDetailEntry, sExcludeCOA) = False Then
                        Exit Sub
                    End If
                    sSQL = ";WITH tblTemp(Fin_Entity_Main_Code, Description) AS " & _
                            "  (" & _
                            "       SELECT CAST(Fin_Entity_Main_Code AS NVARCHAR) + '|No' , Description FROM M_Entity_Main WITH (NOLOCK)" & _
                            "       WHERE Group_Code='" & GroupId & "'" & _
                            "       UNION ALL" & _
                            "       SELECT CAST(Fin_EntityReference_Code AS NVARCHAR) + '|Yes', Description FROM M_EntityReference WITH (NOLOCK)" & _
                            "       WHERE GroupCode = '" & GroupId & "'" & _
                            "   ) SELECT * FROM tblTemp "

                    sFilter = "WHERE Fin_Entity_Main_Code IN (" & sExcludeCOA & "'0') ORDER BY Description"
                    sMember = "Description"
                    dgCOAExclude.AddLookupData(CType(dgCOAExclude.Columns(ClickColumn).Tag, String), clsConnection.strConnection, sSQL, sFilter, sMember, "", "", "", True)

                Case 2, 3
                    With dgCOASelect
                        If .RowCount > 0 Then
                            For iRowLoop As Integer = 0 To .RowCount - 1
                                ' Each row that has an account contributes the Tag of its second
                                ' cell followed by a comma. For example, codes 101 and 205 build
                                ' "101,205,", which the filter below turns into IN (101,205,0).
                                If clsExtended.IsDBStrNull(.Rows(iRowLoop).Cells("AccountCode").Tag) <> "" Then
                                    sExcludeCOA = sExcludeCOA & clsExtended.IsDBNumberNull(.Rows(iRowLoop).Cells(1).Tag) & ","
                                End If
                            Next
                        End If
                    End With

                    ' Ledger accounts are appended to the same string, so the lookup offers the
                    ' union of both selections.
                    With dgCOALedger
                        If .Rows.Count > 0 Then
                            For iRowLoop As Integer = 0 To .Rows.Count - 1
                                If clsExtended.IsDBStrNull(.Rows(iRowLoop).Cells("AccCode").Tag) <> "" Then
                                    sExcludeCOA = sExcludeCOA & clsExtended.IsDBNumberNull(.Rows(iRowLoop).Cells(1).Tag) & ","
                                End If
                            Next
                        End If
                    End With

                    ' When neither grid holds an account, the user is told and no lookup is
                    ' attached, rather than showing an empty list.
                    If sExcludeCOA = "" Then
                        MsgBox("No default Chart of Account is selected at Chart of Account Selection Section or Control Ledger Account Selection")
                        Exit Sub
                    End If

                    sSQL = "SELECT Fin_COA_Code, COA_Code As [Account], Description" & _
                     " FROM M_COA_LevelFour WITH (NOLOCK) "

                    ' Here the list is unquoted and numeric, unlike the quoted entity list. The
                    ' closing 0 absorbs the last trailing comma.
                    sFilter = "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                        "      Fin_COA_Code IN (" & sExcludeCOA & "0) ORDER BY CAST(COA_Code as NUMERIC)"

                    If ClickColumn = 2 Then
                        sMember = "Account"
                    Else
                        sMember = "Description"
                    End If

                    dgCOAExclude.AddLookupData(CType(dgCOAExclude.Columns(ClickColumn).Tag, String), clsConnection.strConnection, sSQL, sFilter, sMember, "", "ObreRix", "M_COA_LevelFour", True)
            End Select

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' For every row with Select ticked, appends a quoted "code|reference" entry and a comma to
    ''' sObjReturn, which is passed ByRef and never cleared. An empty grid shows a message and
    ''' returns False. Rows with none ticked return True with the string unchanged, so the caller's
    ''' filter reduces to IN ('0'). An exception returns False without a message.
    ''' </summary>
    Public Function gf_ExcludeCOAMainRetreieveRecord(ByRef objDgv As DrateTix.FMerge_DataGridViewEntry, ByRef sObjReturn As String) As Boolean
        Dim bReturn As Boolean

        Try
            bReturn = True

            With objDgv
                If .Rows.Count > 0 Then
                    For iRowLoop As Integer = 0 To .Rows.Count - 1
                        With .Rows(iRowLoop)
                            If .Cells("Select").Value = True Then
                                ' Concatenating "" turns Nothing cell values into empty text, and
                                ' quotes are doubled. The EntityReference value has to read "Yes"
                                ' or "No" for the entry to match the lookup CTE's suffixed codes.
                                sObjReturn = sObjReturn & "'" & Replace(.Cells("Fin_Entity_Main_Code").Value & "", "'", "''") & "|" & Replace(.Cells("EntityReference").Value & "", "'", "''") & "',"
                            End If
                        End With
                    Next
                Else
                    MsgBox("No entity is selected at Entity Selection Section")
                    Return False
                End If
            End With

        Catch ex As Exception
            Return False
        End Try

        Return bReturn
    End Function
End Class
