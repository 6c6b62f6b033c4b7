' Keeps a trial-balance table, an account-mapping table and three level tables in step with grid
' edits, and fills an account-detail grid from the mapping. The row-edit and remove-row methods
' take the Code cell of a grid row, find table rows whose AccSource matches it, and either copy
' cell values in or delete those rows. gs_ReCompute_DTBL_ChangeONTBMapping then rebuilds each
' mapping row's TBAmt from the trial balance and rolls those amounts up into the level tables, so
' the totals only reflect edits made before it runs. gs_InitializeDGVAccountDetailData reads the
' mapping's TBAmt values, so the detail grid shows whatever the last recompute stored. Amounts sit
' in the tables as FormatNumber text and are read back as numbers through IsDBNumberNull.
Imports FMergeBusiness.clsExtended
Imports RalviRel.clsTollFreeFunction
Imports DrateTix
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Forms
Imports ValsaNo.clsTrxCompareTool.clsMapping

Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Lists the mapping rows under one chart-of-accounts code at level iType (2, 3 or 4) in the
    ''' detail grid, sorted by AccSource. A row is shown when its TBAmt is non-zero, or for any
    ''' amount when chkHideTB is unchecked; for example a TBAmt of 0 is hidden only while the box is
    ''' checked. The grid must have Code, Description and TBAmt columns. An empty account code
    ''' leaves the grid as it was.
    ''' </summary>
    Public Sub gs_InitializeDGVAccountDetailData(ByRef sFin_Account_Code As String, ByRef iType As Integer, ByRef dtblMapping As DataTable, ByRef dgvAccountDetail As FMerge_DataGridViewEntry, ByRef chkHideTB As CheckBox)
        Try
            Dim dtblAccountDetail As DataTable
            Dim dtblAccountDetailSort As DataTable
            Dim dvAccountDetail As DataView

            Dim iIdx As Integer
            Dim sCodeFind As String
            Dim drFind As DataRow()

            Dim bFlag As Boolean
            Dim dblTBAmt As Double

            If sFin_Account_Code <> "" Then
                dtblAccountDetail = New DataTable

                sCodeFind = ""
                ' Maps the level number to the mapping column to filter on. Any other iType leaves
                ' sCodeFind empty, so the filter built for Select below has no column name, and
                ' the resulting exception goes to gclsError.
                Select Case iType
                    Case 2
                        sCodeFind = "Fin_COA_LevelTwo_Code"
                    Case 3
                        sCodeFind = "Fin_COA_LevelThree_Code"
                    Case 4
                        sCodeFind = "Fin_COA_Code"
                End Select

                With dtblAccountDetail
                    .Columns.Add("AccSource", GetType(String))
                    .Columns.Add("Description", GetType(String))
                    ' TBAmt is a string column, so the detail table holds the already formatted
                    ' amount text rather than a number.
                    .Columns.Add("TBAmt", GetType(String))
                End With

                If dtblMapping.Rows.Count > 0 Then
                    drFind = dtblMapping.Select(sCodeFind & " = '" & sFin_Account_Code & "'")
                    If drFind.Length > 0 Then
                        For iIdx = 0 To drFind.Length - 1
                            dblTBAmt = IsDBNumberNull(drFind(iIdx).Item("TBAmt"))

                            'If hide balance COA is unchecked => Check either TB Amt = 0 or not
                            'Otherwise => Only check TB Amt <> 0
                            bFlag = False

                            If dblTBAmt <> 0 Then
                                bFlag = True
                            Else
                                If chkHideTB.Checked = False Then
                                    bFlag = True
                                End If
                            End If

                            If bFlag = True Then
                                Dim dr As DataRow

                                dr = dtblAccountDetail.NewRow
                                dr("AccSource") = drFind(iIdx).Item("AccSource")
                                dr("Description") = drFind(iIdx).Item("Description")
                                dr("TBAmt") = FormatNumber(IsDBNumberNull(drFind(iIdx).Item("TBAmt")))
                                dtblAccountDetail.Rows.Add(dr)
                            End If
                        Next iIdx
                    End If
                End If

                'Group value
                dtblAccountDetailSort = New DataTable
                dtblAccountDetailSort = dtblAccountDetail.Clone

                'Sort value by Account Source
                dvAccountDetail = New DataView(dtblAccountDetail)
                ' Sorting is on the AccSource text, so codes order character by character, e.g.
                ' "100" comes before "20".
                dvAccountDetail.Sort = "AccSource"
                ' ToTable returns a new table holding the rows in the view's sorted order,
                ' replacing the clone made above.
                dtblAccountDetailSort = dvAccountDetail.ToTable("")

                With dtblAccountDetailSort
                    ' Clearing first means the grid shows only this account; adding all rows at
                    ' once and then filling them by index keeps grid row i matched to sorted row
                    ' i.
                    dgvAccountDetail.Rows.Clear()
                    If .Rows.Count > 0 Then
                        dgvAccountDetail.Rows.Add(.Rows.Count)

                        For iIdx = 0 To .Rows.Count - 1
                            dgvAccountDetail.Rows(iIdx).Cells("Code").Value = IsDBStrNull(.Rows(iIdx).Item("AccSource"))
                            dgvAccountDetail.Rows(iIdx).Cells("Description").Value = IsDBStrNull(.Rows(iIdx).Item("Description"))
                            dgvAccountDetail.Rows(iIdx).Cells("TBAmt").Value = IsDBStrNull(.Rows(iIdx).Item("TBAmt"))
                        Next iIdx
                    End If
                End With
            End If
        Catch ex As Exception
            ' Errors here are passed to gclsError; the row-edit and remove methods below discard
            ' theirs instead.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the Debit and Credit cells of the edited TB grid row into the trial-balance row whose
    ''' AccSource equals the row's Code. Only the first match is updated, and a code with no match
    ''' changes nothing. Any exception, including one from a null Code cell reaching Replace, is
    ''' caught and dropped without notice.
    ''' </summary>
    Public Sub gs_TBDGV_RowEdit(ByRef dgvTB As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblTB As DataTable)
        Try
            Dim sCode As String
            Dim sCodeTemp As String
            Dim drFind() As DataRow

            sCode = dgvTB.Rows(iRowIndex).Cells("Code").Value
            ' Single quotes are doubled so a code such as AB'1 stays one string literal inside the
            ' Select filter; otherwise the filter would not parse.
            sCodeTemp = sCode.Replace("'", "''")

            With dtblTB
                If .Rows.Count > 0 Then
                    drFind = .Select("AccSource = '" & sCodeTemp & "'")
                    If drFind.Length > 0 Then
                        ' Values are stored as FormatNumber text, the same form
                        ' gs_ReCompute_DTBL_ChangeONTBMapping reads back when it computes Debit
                        ' minus Credit.
                        drFind(0)("Debit") = FormatNumber(IsDBNumberNull(dgvTB.Rows(iRowIndex).Cells("Debit").Value))
                        drFind(0)("Credit") = FormatNumber(IsDBNumberNull(dgvTB.Rows(iRowIndex).Cells("Credit").Value))
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Deletes every trial-balance row whose AccSource equals the grid row's Code, then removes the
    ''' grid row itself. The comparison is made in code rather than through Select, so no quote
    ''' escaping is needed.
    ''' </summary>
    Public Sub gs_TBDGV_RemoveRow(ByRef dgvTB As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblTB As DataTable)
        Try
            Dim sCode As String
            Dim i As Integer

            sCode = dgvTB.Rows(iRowIndex).Cells("Code").Value

            With dtblTB
                If .Rows.Count > 0 Then
                    ' Walks backwards because Delete on a newly added row removes it from the
                    ' collection at once; a forward loop would then skip the row that slides into
                    ' the freed index.
                    For i = .Rows.Count - 1 To 0 Step -1
                        If .Rows(i).Item("AccSource") = sCode Then
                            .Rows(i).Delete()
                        End If
                    Next i
                End If
            End With

            ' The grid row goes only after the table loop finishes; if the loop throws, the Catch
            ' leaves the grid row in place.
            dgvTB.Rows.RemoveAt(iRowIndex)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the edited mapping grid row back into the first mapping row with the same AccSource.
    ''' Fin_COA_Code comes from the COA_Code cell's Tag, while COA_Code gets the cell's displayed
    ''' Value, so the two columns can differ.
    ''' </summary>
    Public Sub gs_MappingDGV_RowEdit(ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblMapping As DataTable)
        Try
            Dim sCode As String
            Dim sCodeTemp As String
            Dim drFind() As DataRow

            sCode = dgvMapping.Rows(iRowIndex).Cells("Code").Value
            sCodeTemp = sCode.Replace("'", "''")

            With dtblMapping
                If .Rows.Count > 0 Then
                    drFind = .Select("AccSource = '" & sCodeTemp & "'")
                    If drFind.Length > 0 Then
                        drFind(0)("Fin_COA_Code") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("COA_Code").Tag)
                        drFind(0)("Fin_COA_LevelThree_Code") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("Fin_COA_LevelThree_Code").Value)
                        drFind(0)("Fin_COA_LevelTwo_Code") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("Fin_COA_LevelTwo_Code").Value)
                        drFind(0)("COA_Code") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("COA_Code").Value)
                        drFind(0)("Level4") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("Level4").Value)
                        ' iMapped records whether a code sits in the Tag: a Tag such as "5100"
                        ' gives "1", while a Tag that yields an empty string gives "2".
                        If IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("COA_Code").Tag) <> "" Then
                            drFind(0)("iMapped") = "1"
                        Else
                            drFind(0)("iMapped") = "2"
                        End If
                    End If
                End If
            End With
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Same pattern as gs_TBDGV_RemoveRow applied to the mapping table: every row with the grid
    ''' row's Code as AccSource is deleted, backwards for the same index reason, and the grid row is
    ''' removed last. Errors are dropped silently.
    ''' </summary>
    Public Sub gs_MappingDGV_RemoveRow(ByRef dgvMapping As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer, ByRef dtblMapping As DataTable)
        Try
            Dim sCode As String
            Dim i As Integer

            sCode = dgvMapping.Rows(iRowIndex).Cells("Code").Value

            With dtblMapping
                If .Rows.Count > 0 Then
                    For i = .Rows.Count - 1 To 0 Step -1
                        If .Rows(i).Item("AccSource") = sCode Then
                            .Rows(i).Delete()
                        End If
                    Next i
                End If
            End With

            dgvMapping.Rows.RemoveAt(iRowIndex)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds all derived amounts after trial-balance or mapping edits, in a fixed order: mapping
    ''' TBAmt first, then the L2, L3 and L4 roll-ups, which sum those freshly written TBAmt values.
    ''' Running the level steps before the mapping step would total stale amounts.
    ''' </summary>
    Public Sub gs_ReCompute_DTBL_ChangeONTBMapping(ByRef dtblTB As DataTable, ByRef dtblMapping As DataTable, ByRef dtblL2 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL4 As DataTable)
        Try
            Dim iIdx As Integer
            Dim iCount As Integer
            Dim dblAmt As Double
            Dim dblVar As Double
            Dim dblNetVar As Double
            Dim sCodeTemp As String
            Dim drFind() As DataRow

            'table tb mapping
            With dtblMapping
                If .Rows.Count > 0 Then
                    For iIdx = 0 To .Rows.Count - 1
                        dblAmt = 0
                        If dtblTB.Rows.Count > 0 Then
                            sCodeTemp = .Rows(iIdx).Item("AccSource")
                            sCodeTemp = sCodeTemp.Replace("'", "''")
                            drFind = dtblTB.Select("AccSource = '" & sCodeTemp & "'")
                            ' TBAmt is Debit minus Credit of the first trial-balance row with the
                            ' same AccSource, or 0 when none matches or the trial balance is
                            ' empty; e.g. Debit 500 and Credit 200 give 300.
                            If drFind.Length > 0 Then
                                dblAmt = IsDBNumberNull(drFind(0).Item("Debit")) - IsDBNumberNull(drFind(0).Item("Credit"))
                            End If
                        End If
                        ' Written even when zero, so a mapping row whose source was removed from
                        ' the trial balance does not keep its old amount.
                        .Rows(iIdx).Item("TBAmt") = FormatNumber(dblAmt)
                    Next iIdx
                End If
            End With

            'table L2
            With dtblL2
                If .Rows.Count > 0 Then
                    For iIdx = 0 To .Rows.Count - 1
                        'cal amt + var + net var -> put all result for track
                        dblAmt = 0
                        dblVar = 0
                        dblNetVar = 0

                        If dtblMapping.Rows.Count > 0 Then
                            ' Sums TBAmt over every mapping row with this level-two code; e.g.
                            ' mapping amounts 300 and -50 give L2Amt 250.
                            drFind = dtblMapping.Select("Fin_COA_LevelTwo_Code='" & .Rows(iIdx).Item("Fin_COA_LevelTwo_Code") & "'")
                            If drFind.Length > 0 Then
                                For iCount = 0 To drFind.Length - 1
                                    dblAmt = dblAmt + IsDBNumberNull(drFind(iCount).Item("TBAmt"))
                                Next iCount
                            End If
                        End If

                        .Rows(iIdx).Item("L2Amt") = FormatNumber(dblAmt)

                        ' Var is the computed amount less ExpAmt, and NetVar adds Adj to Var: with
                        ' L2Amt 250, ExpAmt 200 and Adj -20, Var is 50 and NetVar 30.
                        dblVar = dblAmt - IsDBNumberNull(.Rows(iIdx).Item("ExpAmt"))
                        .Rows(iIdx).Item("Var") = FormatNumber(dblVar)

                        dblNetVar = dblVar + IsDBNumberNull(.Rows(iIdx).Item("Adj"))
                        .Rows(iIdx).Item("NetVar") = FormatNumber(dblNetVar)
                    Next iIdx
                End If
            End With

            'table L3
            With dtblL3
                If .Rows.Count > 0 Then
                    For iIdx = 0 To .Rows.Count - 1
                        'cal amt + var + net var -> put all result for track
                        dblAmt = 0
                        dblVar = 0
                        dblNetVar = 0

                        If dtblMapping.Rows.Count > 0 Then
                            ' Same roll-up as level two, keyed on the level-three code and written
                            ' to L3Amt.
                            drFind = dtblMapping.Select("Fin_COA_LevelThree_Code='" & .Rows(iIdx).Item("Fin_COA_LevelThree_Code") & "'")
                            If drFind.Length > 0 Then
                                For iCount = 0 To drFind.Length - 1
                                    dblAmt = dblAmt + IsDBNumberNull(drFind(iCount).Item("TBAmt"))
                                Next iCount
                            End If
                        End If

                        .Rows(iIdx).Item("L3Amt") = FormatNumber(dblAmt)

                        dblVar = dblAmt - IsDBNumberNull(.Rows(iIdx).Item("ExpAmt"))
                        .Rows(iIdx).Item("Var") = FormatNumber(dblVar)

                        dblNetVar = dblVar + IsDBNumberNull(.Rows(iIdx).Item("Adj"))
                        .Rows(iIdx).Item("NetVar") = FormatNumber(dblNetVar)
                    Next iIdx
                End If
            End With

            'table L4
            With dtblL4
                If .Rows.Count > 0 Then
                    For iIdx = 0 To .Rows.Count - 1
                        'cal amt + var + net var -> put all result for track
                        dblAmt = 0
                        dblVar = 0
                        dblNetVar = 0

                        If dtblMapping.Rows.Count > 0 Then
                            ' Level four matches on Fin_COA_Code, the column gs_MappingDGV_RowEdit
                            ' fills from the COA_Code cell's Tag.
                            drFind = dtblMapping.Select("Fin_COA_Code='" & .Rows(iIdx).Item("Fin_COA_Code") & "'")
                            If drFind.Length > 0 Then
                                For iCount = 0 To drFind.Length - 1
                                    dblAmt = dblAmt + IsDBNumberNull(drFind(iCount).Item("TBAmt"))
                                Next iCount
                            End If
                        End If

                        .Rows(iIdx).Item("L4Amt") = FormatNumber(dblAmt)

                        dblVar = dblAmt - IsDBNumberNull(.Rows(iIdx).Item("ExpAmt"))
                        .Rows(iIdx).Item("Var") = FormatNumber(dblVar)

                        dblNetVar = dblVar + IsDBNumberNull(.Rows(iIdx).Item("Adj"))
                        .Rows(iIdx).Item("NetVar") = FormatNumber(dblNetVar)
                    Next iIdx
                End If
            End With

        Catch ex As Exception
            ' Failures are reported through gclsError; tables already updated before the failure
            ' keep their new values.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub

End Class
