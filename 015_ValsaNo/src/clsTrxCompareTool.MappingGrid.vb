' Loads a trial-balance comparison from one stored procedure into the caller's DataTables, and
' then fills a mapping grid from one of those tables in a user-chosen order. gf_InitializeDTBL
' runs first: it asks the procedure for nine result sets, names them by position, and appends
' their rows to the trial balance, mapping, journal, level 2/3/4 and level note tables that the
' caller passes ByRef. gf_InitializeDGVMapping then reads the filled mapping table, sorts a copy
' of it, and writes it cell by cell into the grid. The two methods share no state except the
' tables the caller hands in. Failures in the first method come back through its Boolean result
' and sErrorMsg, while the second method passes exceptions to gclsError.
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsHelper
Imports FMergeBusiness.clsExtended
Imports FMergeBusiness.clsConstant
Imports DrateTix
Imports System.Data.SqlClient
Imports FMergeBusiness

Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

#Region "Method"

    ''' <summary>
    ''' Fills the nine caller-supplied tables from one database call. Each target table must already
    ''' have the column names used below, because NewRow and Item look columns up by name and a
    ''' missing column throws into the Catch. Rows are appended to whatever the tables already hold,
    ''' and nothing is cleared here. The result is True only when all nine result sets arrive and
    ''' every copy finishes without an exception.
    ''' </summary>
    Public Function gf_InitializeDTBL(ByRef sEntityCode As String, _
                                        ByRef cboPeriod As FMerge_LookUp, _
                                        ByRef sFin_CompareVer_Code As String, _
                                        ByRef sErrorMsg As String, _
                                        ByRef dtblTB As DataTable, _
                                        ByRef dtblMapping As DataTable, _
                                        ByRef dtblJr As DataTable, _
                                        ByRef dtblL2 As DataTable, _
                                        ByRef dtblL3 As DataTable, _
                                        ByRef dtblL4 As DataTable, _
                                        ByRef dtblL2Note As DataTable, _
                                        ByRef dtblL3Note As DataTable, _
                                        ByRef dtblL4Note As DataTable) As Boolean

        Dim objParamGroupCode As SqlParameter
        Dim objParamEntity As SqlParameter
        Dim objParamPeriod As SqlParameter
        Dim objParamFin_CompareVer_Code As SqlParameter
        Dim dstMovement As DataSet

        Dim iCount As Integer
        Dim iTotalCount As Integer
        Try
            ' Starts as True. Only the two result-count checks and the Catch set it to False.
            gf_InitializeDTBL = True
            dstMovement = New DataSet

            objParamGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            objParamEntity = New SqlParameter("@EntityCode", SqlDbType.Int)
            objParamPeriod = New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            objParamFin_CompareVer_Code = New SqlParameter("@Fin_CompareVer_Code", SqlDbType.Int)

            ' Every parameter is typed Int, so sEntityCode and sFin_CompareVer_Code must hold
            ' integer text for the call to succeed. The group comes from the shared
            ' clsData.GroupId value and not from a parameter.
            objParamGroupCode.Value = clsData.GroupId
            objParamEntity.Value = sEntityCode
            ' The period code is read from the Fin_Period_Code field of the period lookup's
            ' current selection.
            objParamPeriod.Value = cboPeriod.Text("Fin_Period_Code")
            objParamFin_CompareVer_Code.Value = sFin_CompareVer_Code

            ' One stored procedure call returns every result set the method needs, and it replaces
            ' the empty DataSet created above.
            dstMovement = gf_ExecuteStoredProcedureDataSet _
                           (CommandType.StoredProcedure, _
                           "Movement_Compare_Tool_IniDataTabel", _
                           objParamGroupCode, _
                           objParamEntity, _
                           objParamPeriod, _
                           objParamFin_CompareVer_Code)

            ' Exactly nine result sets are accepted. Zero sets, or any other count, sets the error
            ' message and skips all copying.
            If dstMovement.Tables.Count > 0 Then
                If dstMovement.Tables.Count = 9 Then
                    ' Tables get their names by position only, so the procedure's result-set order
                    ' is the contract. Positions 3, 4 and 5 are level 4, level 3 and level 2,
                    ' which is deepest level first. The note tables then run level 2, 3, 4. If the
                    ' procedure reorders its output, rows land in the wrong target tables and
                    ' column lookups fail.
                    For iCount = 0 To dstMovement.Tables.Count - 1
                        If iCount = 0 Then dstMovement.Tables(iCount).TableName = "TB"
                        If iCount = 1 Then dstMovement.Tables(iCount).TableName = "Mapping"
                        If iCount = 2 Then dstMovement.Tables(iCount).TableName = "Jr"
                        If iCount = 3 Then dstMovement.Tables(iCount).TableName = "L4"
                        If iCount = 4 Then dstMovement.Tables(iCount).TableName = "L3"
                        If iCount = 5 Then dstMovement.Tables(iCount).TableName = "L2"
                        If iCount = 6 Then dstMovement.Tables(iCount).TableName = "L2Note"
                        If iCount = 7 Then dstMovement.Tables(iCount).TableName = "L3Note"
                        If iCount = 8 Then dstMovement.Tables(iCount).TableName = "L4Note"
                    Next
                Else
                    sErrorMsg = "Error occur while rerieve data"
                    gf_InitializeDTBL = False
                    ' The jump leaves the Try block without entering Catch, so the False result
                    ' and the message set just above are what the caller receives.
                    GoTo e_Close
                End If
            Else
                sErrorMsg = "Error occur while rerieve data"
                gf_InitializeDTBL = False
                GoTo e_Close
            End If

            ' Each block below finds its source table by name. The Tables.Count guards always pass
            ' at this point, because the count was already confirmed as nine.
            With dstMovement
                ' TB
                If .Tables.Count > 0 Then
                    ' IndexOf and the later Tables("TB") lookups name the same table. The With
                    ' block supplies the row count, while the cell reads go through dstMovement by
                    ' name.
                    With .Tables(.Tables.IndexOf("TB"))
                        If .Rows.Count > 0 Then
                            ' iTotalCount is reused by every block. Each For resets it, so no
                            ' value carries over between tables.
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_TB As DataRow
                                rowNew_TB = dtblTB.NewRow

                                With rowNew_TB
                                    .Item("AccSource") = dstMovement.Tables("TB").Rows(iTotalCount)("AccSource")
                                    .Item("Description") = dstMovement.Tables("TB").Rows(iTotalCount)("Description")
                                    ' Amounts pass through IsDBNumberNull and then FormatNumber
                                    ' before they are stored. The target column therefore receives
                                    ' FormatNumber's text. For example, under a US regional
                                    ' setting 1234.5 is stored as 1,234.50.
                                    .Item("Debit") = FormatNumber(IsDBNumberNull(dstMovement.Tables("TB").Rows(iTotalCount)("Debit")))
                                    .Item("Credit") = FormatNumber(IsDBNumberNull(dstMovement.Tables("TB").Rows(iTotalCount)("Credit")))
                                End With

                                dtblTB.Rows.Add(rowNew_TB)
                            Next
                        End If
                    End With
                End If

                ' Mapping
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("Mapping"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_Mapping As DataRow
                                rowNew_Mapping = dtblMapping.NewRow

                                With rowNew_Mapping
                                    .Item("AccSource") = dstMovement.Tables("Mapping").Rows(iTotalCount)("AccSource")
                                    .Item("Description") = dstMovement.Tables("Mapping").Rows(iTotalCount)("Description")
                                    ' Each mapping row carries the account's level 4, level 3 and
                                    ' level 2 keys. It also carries the iMapped flag, which
                                    ' gf_InitializeDGVMapping uses for its first sort option.
                                    .Item("Fin_COA_Code") = dstMovement.Tables("Mapping").Rows(iTotalCount)("Fin_COA_Code")
                                    .Item("Fin_COA_LevelThree_Code") = dstMovement.Tables("Mapping").Rows(iTotalCount)("Fin_COA_LevelThree_Code")
                                    .Item("Fin_COA_LevelTwo_Code") = dstMovement.Tables("Mapping").Rows(iTotalCount)("Fin_COA_LevelTwo_Code")
                                    .Item("COA_Code") = dstMovement.Tables("Mapping").Rows(iTotalCount)("COA_Code")
                                    .Item("Level4") = dstMovement.Tables("Mapping").Rows(iTotalCount)("Level4")
                                    .Item("iMapped") = dstMovement.Tables("Mapping").Rows(iTotalCount)("iMapped")
                                    ' TBAmt is stored formatted here. The grid method sorts on
                                    ' this column and formats it again for display.
                                    .Item("TBAmt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("Mapping").Rows(iTotalCount)("TBAmt")))
                                End With

                                dtblMapping.Rows.Add(rowNew_Mapping)
                            Next
                        End If
                    End With
                End If

                ' Jr
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("Jr"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_Jr As DataRow
                                rowNew_Jr = dtblJr.NewRow
                                With rowNew_Jr
                                    ' Journal rows use the same COA key columns as the mapping
                                    ' rows, plus formatted debit and credit amounts.
                                    .Item("Fin_COA_Code") = dstMovement.Tables("Jr").Rows(iTotalCount)("Fin_COA_Code")
                                    .Item("Fin_COA_LevelThree_Code") = dstMovement.Tables("Jr").Rows(iTotalCount)("Fin_COA_LevelThree_Code")
                                    .Item("Fin_COA_LevelTwo_Code") = dstMovement.Tables("Jr").Rows(iTotalCount)("Fin_COA_LevelTwo_Code")
                                    .Item("COA_Code") = dstMovement.Tables("Jr").Rows(iTotalCount)("COA_Code")
                                    .Item("Level4") = dstMovement.Tables("Jr").Rows(iTotalCount)("Level4")
                                    .Item("Debit") = FormatNumber(IsDBNumberNull(dstMovement.Tables("Jr").Rows(iTotalCount)("Debit")))
                                    .Item("Credit") = FormatNumber(IsDBNumberNull(dstMovement.Tables("Jr").Rows(iTotalCount)("Credit")))
                                End With
                                dtblJr.Rows.Add(rowNew_Jr)
                            Next
                        End If
                    End With
                End If

                ' L4
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("L4"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_L4 As DataRow
                                rowNew_L4 = dtblL4.NewRow

                                With rowNew_L4
                                    .Item("Fin_COA_Code") = dstMovement.Tables("L4").Rows(iTotalCount)("Fin_COA_Code")
                                    .Item("Fin_COA_LevelThree_Code") = dstMovement.Tables("L4").Rows(iTotalCount)("Fin_COA_LevelThree_Code")
                                    .Item("COA_Code") = dstMovement.Tables("L4").Rows(iTotalCount)("COA_Code")
                                    .Item("Level4") = dstMovement.Tables("L4").Rows(iTotalCount)("Level4")
                                    .Item("L4Amt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L4").Rows(iTotalCount)("L4Amt")))
                                    .Item("ExpAmt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L4").Rows(iTotalCount)("ExpAmt")))
                                    ' The source column is named Variance, but it is written to
                                    ' the target column Var. The same rename happens in the L3 and
                                    ' L2 blocks.
                                    .Item("Var") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L4").Rows(iTotalCount)("Variance")))
                                    .Item("Adj") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L4").Rows(iTotalCount)("Adj")))
                                    .Item("NetVar") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L4").Rows(iTotalCount)("NetVar")))
                                End With

                                dtblL4.Rows.Add(rowNew_L4)
                            Next
                        End If
                    End With
                End If

                ' L3
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("L3"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_L3 As DataRow
                                rowNew_L3 = dtblL3.NewRow

                                With rowNew_L3
                                    ' Level 3 rows are keyed by Fin_COA_LevelThree_Code and point
                                    ' up to their level 2 parent through Fin_COA_LevelTwo_Code.
                                    .Item("Fin_COA_LevelThree_Code") = dstMovement.Tables("L3").Rows(iTotalCount)("Fin_COA_LevelThree_Code")
                                    .Item("Fin_COA_LevelTwo_Code") = dstMovement.Tables("L3").Rows(iTotalCount)("Fin_COA_LevelTwo_Code")
                                    .Item("COA_LevelThree_Code") = dstMovement.Tables("L3").Rows(iTotalCount)("COA_LevelThree_Code")
                                    .Item("Level3") = dstMovement.Tables("L3").Rows(iTotalCount)("Level3")
                                    .Item("L3Amt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L3").Rows(iTotalCount)("L3Amt")))
                                    .Item("ExpAmt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L3").Rows(iTotalCount)("ExpAmt")))
                                    ' Edit is copied without formatting, unlike the amount columns
                                    ' around it.
                                    .Item("Edit") = dstMovement.Tables("L3").Rows(iTotalCount)("Edit")
                                    .Item("Var") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L3").Rows(iTotalCount)("Variance")))
                                    .Item("Adj") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L3").Rows(iTotalCount)("Adj")))
                                    .Item("NetVar") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L3").Rows(iTotalCount)("NetVar")))
                                End With

                                dtblL3.Rows.Add(rowNew_L3)
                            Next
                        End If
                    End With
                End If

                ' L2
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("L2"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_L2 As DataRow
                                rowNew_L2 = dtblL2.NewRow

                                With rowNew_L2
                                    ' Level 2 rows are the top of the hierarchy copied here, so
                                    ' they carry no parent key.
                                    .Item("Fin_COA_LevelTwo_Code") = dstMovement.Tables("L2").Rows(iTotalCount)("Fin_COA_LevelTwo_Code")
                                    .Item("COA_LevelTwo_Code") = dstMovement.Tables("L2").Rows(iTotalCount)("COA_LevelTwo_Code")
                                    .Item("Level2") = dstMovement.Tables("L2").Rows(iTotalCount)("Level2")
                                    .Item("L2Amt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L2").Rows(iTotalCount)("L2Amt")))
                                    .Item("ExpAmt") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L2").Rows(iTotalCount)("ExpAmt")))
                                    .Item("Edit") = dstMovement.Tables("L2").Rows(iTotalCount)("Edit")
                                    .Item("Var") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L2").Rows(iTotalCount)("Variance")))
                                    .Item("Adj") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L2").Rows(iTotalCount)("Adj")))
                                    .Item("NetVar") = FormatNumber(IsDBNumberNull(dstMovement.Tables("L2").Rows(iTotalCount)("NetVar")))
                                End With

                                dtblL2.Rows.Add(rowNew_L2)
                            Next
                        End If
                    End With
                End If

                ' L2Note
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("L2Note"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_L2Note As DataRow
                                rowNew_L2Note = dtblL2Note.NewRow

                                ' Each note table holds only a key and a note. L2Note is keyed by
                                ' Fin_COA_LevelTwo_Code, L3Note by Fin_COA_LevelThree_Code, and
                                ' L4Note by Fin_COA_Code, which match the key columns of the L2,
                                ' L3 and L4 tables.
                                rowNew_L2Note("Fin_COA_LevelTwo_Code") = dstMovement.Tables("L2Note").Rows(iTotalCount)("Fin_COA_LevelTwo_Code")
                                rowNew_L2Note("Note") = dstMovement.Tables("L2Note").Rows(iTotalCount)("Note")

                                dtblL2Note.Rows.Add(rowNew_L2Note)
                            Next
                        End If
                    End With
                End If

                ' L3Note
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("L3Note"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_L3Note As DataRow
                                rowNew_L3Note = dtblL3Note.NewRow

                                rowNew_L3Note("Fin_COA_LevelThree_Code") = dstMovement.Tables("L3Note").Rows(iTotalCount)("Fin_COA_LevelThree_Code")
                                rowNew_L3Note("Note") = dstMovement.Tables("L3Note").Rows(iTotalCount)("Note")

                                dtblL3Note.Rows.Add(rowNew_L3Note)
                            Next
                        End If
                    End With
                End If

                ' L4Note
                If .Tables.Count > 0 Then
                    With .Tables(.Tables.IndexOf("L4Note"))
                        If .Rows.Count > 0 Then
                            For iTotalCount = 0 To .Rows.Count - 1
                                Dim rowNew_L4Note As DataRow
                                rowNew_L4Note = dtblL4Note.NewRow

                                ' Level 4 notes use Fin_COA_Code, the same key the L4, mapping and
                                ' journal rows carry.
                                rowNew_L4Note("Fin_COA_Code") = dstMovement.Tables("L4Note").Rows(iTotalCount)("Fin_COA_Code")
                                rowNew_L4Note("Note") = dstMovement.Tables("L4Note").Rows(iTotalCount)("Note")

                                dtblL4Note.Rows.Add(rowNew_L4Note)
                            Next
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            ' Any exception, such as a database failure, a missing column or a failed conversion,
            ' is reported through sErrorMsg. Rows already appended before the failure stay in the
            ' target tables.
            sErrorMsg = ex.Message
            gf_InitializeDTBL = False
        End Try

' Both result-count failures jump here. A normal run and the Catch path also end here, with the
' result already set.
e_Close:
    End Function

    ''' <summary>
    ''' Rebuilds the mapping grid from dtblMapping, in the order picked in cboMappingSort. The
    ''' source table is not reordered or changed. A sorted copy is made, and grid row i is filled
    ''' from copy row i.
    ''' </summary>
    Public Function gf_InitializeDGVMapping(ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                           ByRef cboMappingSort As FMerge_LookUp, _
                                           ByRef dtblMapping As DataTable) As Boolean
        Dim dtblDVMapping As DataTable
        Dim dvMapping As DataView
        Dim iTotalCount As Integer
        Dim sSortExpression As String
        Try
            dtblDVMapping = New DataTable
            ' The sort choice is the ParameterID of the lookup's current selection, compared as
            ' text.
            sSortExpression = cboMappingSort.Text("ParameterID")
            dtblDVMapping = dtblMapping.Clone
            dvMapping = New DataView(dtblMapping)
            ' "20" sorts by iMapped, then COA_Code, then AccSource. "50" sorts by AccSource alone,
            ' and "60" sorts by TBAmt ascending. Any other value, including an empty one, falls to
            ' TBAmt descending. For example, a ParameterID of "30" reaches the Else branch.
            If sSortExpression = "20" Then
                dvMapping.Sort = "iMapped" & ", " & _
                                 "COA_Code" & ", " & _
                                 "AccSource"
            ElseIf sSortExpression = "50" Then
                dvMapping.Sort = "AccSource"
            ElseIf sSortExpression = "60" Then
                dvMapping.Sort = "TBAmt ASC"
            Else
                dvMapping.Sort = "TBAmt DESC"
            End If
            ' ToTable copies the rows in the view's sort order. This lets the index loop below
            ' walk them in display order. The copy replaces the schema-only clone made above.
            dtblDVMapping = dvMapping.ToTable("")

            With dtblDVMapping
                ' When the mapping table has no rows, the grid is not cleared, so rows from an
                ' earlier fill stay visible.
                If .Rows.Count > 0 Then
                    ' The grid is cleared and then given exactly one row per source row before
                    ' filling. This keeps grid row indexes in step with the sorted table.
                    dgvMapping.Rows.Clear()
                    dgvMapping.Rows.Add(.Rows.Count)
                    For iTotalCount = 0 To .Rows.Count - 1
                        ' Every value is read through clsExtended.IsDBStrNull before it is
                        ' assigned to a cell.
                        dgvMapping.Rows(iTotalCount).Cells("Code").Value = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("AccSource"))
                        dgvMapping.Rows(iTotalCount).Cells("Description").Value = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("Description"))
                        dgvMapping.Rows(iTotalCount).Cells("COA_Code").Value = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("COA_Code"))
                        ' Both the COA_Code cell and the Level4 cell carry Fin_COA_Code in their
                        ' Tag. The displayed code and name are therefore backed by the same key.
                        dgvMapping.Rows(iTotalCount).Cells("COA_Code").Tag = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("Fin_COA_Code"))
                        dgvMapping.Rows(iTotalCount).Cells("Level4").Value = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("Level4"))
                        dgvMapping.Rows(iTotalCount).Cells("Level4").Tag = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("Fin_COA_Code"))

                        ' TBAmt was already formatted by gf_InitializeDTBL. Here it is read
                        ' through IsDBStrNull and passed to FormatNumber a second time.
                        dgvMapping.Rows(iTotalCount).Cells("Amount").Value = FormatNumber(clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("TBAmt")))

                        ' The level 3 and level 2 keys are placed in their own cells, so each grid
                        ' row keeps the full key path of its mapped account.
                        dgvMapping.Rows(iTotalCount).Cells("Fin_COA_LevelThree_Code").Value = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("Fin_COA_LevelThree_Code"))
                        dgvMapping.Rows(iTotalCount).Cells("Fin_COA_LevelTwo_Code").Value = clsExtended.IsDBStrNull(dtblDVMapping.Rows(iTotalCount)("Fin_COA_LevelTwo_Code"))
                    Next
                End If
            End With

        Catch ex As Exception
            ' Exceptions go to the shared error handler with True as its second argument, and no
            ' message is passed back to the caller.
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Function

#End Region

End Class
