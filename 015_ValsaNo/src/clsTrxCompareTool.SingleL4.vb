' Builds and totals the single level-4 comparison view, one grid row per account, with an optional
' filter by a chosen category's account code ranges. The public fill method builds a string-typed
' work table. For the category case it hands that table to a private helper that appends into it
' by reference. It then sorts the table by account and copies it into the grid. Grid totals and
' the bottom summary boxes are computed separately, from visible grid rows and from the level-4
' table. Editing one level-4 account rebuilds its adjustment and net variance from the journal
' table, then passes the change to the level-3 and level-2 row refresh steps.
Option Explicit On

Imports System.Data.SqlClient
Imports FMergeBusiness.clsConnection
Imports FMergeBusiness.clsData
Imports FMergeBusiness.clsExtended
Imports DrateTix

Partial Public Class clsTrxCompareTool
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Fills the grid with one row per account for the selected level-4 filter. With no category
    ''' chosen it lists every mapping row plus the trial-balance accounts that have no mapping row.
    ''' With a category chosen it keeps only accounts inside that category's code ranges. Nothing
    ''' happens while the level-4 filter is blank, and any error is reported.
    ''' </summary>
    Public Sub gs_InitializeDGVSingleL4(ByRef cboFilterLevel4 As FMerge_LookUp, ByRef cboMainCat As FMerge_LookUp, ByRef cboSubCat As FMerge_LookUp, ByRef dtblMapping As DataTable, ByRef cboEntity As FMerge_LookUp, ByRef dtblTB As DataTable, ByRef dgvSingleL4 As FMerge_DataGridViewEntry)
        ' Receives the sorted copy of the work table; the grid is filled from this copy, not from
        ' dtblTrialBalance itself.
        Dim dtblClone As DataTable
        Dim dtblTrialBalance As DataTable
        Dim DV As DataView
        Dim iCounter As Integer
        Dim lDataset As DataSet
        Dim sSQL As String
        Try

            ' A blank level-4 filter skips all the work below, so the grid keeps whatever rows it
            ' already shows.
            If cboFilterLevel4.Text.Trim <> "" Then
                dtblTrialBalance = New DataTable
                lDataset = New DataSet

                ' Every column is typed String, so amounts travel as formatted text;
                ' gs_InitializeDTBLSingleL4withFilter writes rows with this same column set into
                ' this table.
                With dtblTrialBalance
                    .Columns.Add("AccSource", GetType(String))
                    .Columns.Add("Description", GetType(String))
                    .Columns.Add("Fin_COA_Code", GetType(String))
                    .Columns.Add("COA_Code", GetType(String))
                    .Columns.Add("Level4", GetType(String))
                    .Columns.Add("TBAmt", GetType(String))
                    .Columns.Add("MapAmt", GetType(String))
                End With

                ' A sub-category with no main category matches neither branch below. The table
                ' then stays empty and the grid is cleared.
                If cboMainCat.Text.Trim = "" And cboSubCat.Text.Trim = "" Then
                    With dtblMapping
                        If .Rows.Count > 0 Then
                            Dim dr_Mapping As DataRow

                            ' Every mapping row is copied as it is; rows sharing an AccSource are
                            ' not merged here, unlike the category path, which keeps only the
                            ' first row per account.
                            For iCounter = 0 To .Rows.Count - 1
                                dr_Mapping = dtblTrialBalance.NewRow
                                dr_Mapping.Item("AccSource") = .Rows(iCounter).Item("AccSource")
                                dr_Mapping.Item("Description") = .Rows(iCounter).Item("Description")
                                dr_Mapping.Item("Fin_COA_Code") = .Rows(iCounter).Item("Fin_COA_Code")
                                dr_Mapping.Item("COA_Code") = .Rows(iCounter).Item("COA_Code")
                                dr_Mapping.Item("Level4") = .Rows(iCounter).Item("Level4")

                                dr_Mapping.Item("TBAmt") = .Rows(iCounter).Item("TBAmt")
                                ' MapAmt mirrors TBAmt only when the account carries a non-blank
                                ' Fin_COA_Code; an unmapped row shows MapAmt 0, so the mapped
                                ' total counts mapped accounts only.
                                If clsExtended.IsDBStrNull(.Rows(iCounter).Item("Fin_COA_Code")) <> "" Then
                                    dr_Mapping.Item("MapAmt") = .Rows(iCounter).Item("TBAmt")
                                Else
                                    dr_Mapping.Item("MapAmt") = "0"
                                End If

                                dtblTrialBalance.Rows.Add(dr_Mapping)
                            Next
                        End If
                    End With

                    With dtblTB
                        If .Rows.Count > 0 Then
                            Dim sSingleL4 As String
                            Dim dblL4 As Double

                            ' This second pass adds only trial-balance accounts that have no
                            ' mapping row at all, so an account already copied from the mapping
                            ' table is not listed again from here.
                            For iCounter = 0 To .Rows.Count - 1
                                sSingleL4 = .Rows(iCounter).Item("AccSource")
                                dblL4 = 0
                                ' Doubling single quotes keeps a code such as AB'1 from ending the
                                ' quoted literal inside the Select filter expression.
                                sSingleL4 = sSingleL4.Replace("'", "''")

                                Dim drs_Mapping() As DataRow = dtblMapping.Select("AccSource = '" & sSingleL4 & "'")

                                If drs_Mapping.Length = 0 Then
                                    Dim dr_Mapping As DataRow

                                    dr_Mapping = dtblTrialBalance.NewRow
                                    dr_Mapping.Item("AccSource") = .Rows(iCounter).Item("AccSource")
                                    dr_Mapping.Item("Description") = .Rows(iCounter).Item("Description")
                                    dr_Mapping.Item("Fin_COA_Code") = ""
                                    dr_Mapping.Item("COA_Code") = ""
                                    dr_Mapping.Item("Level4") = ""

                                    ' TBAmt for an unmapped account is its net balance, debit
                                    ' minus credit, for example Debit 500 and Credit 200 give 300,
                                    ' stored as formatted text.
                                    dblL4 = clsExtended.IsDBNumberNull(.Rows(iCounter).Item("Debit")) - clsExtended.IsDBNumberNull(.Rows(iCounter).Item("Credit"))
                                    dr_Mapping.Item("TBAmt") = FormatNumber(dblL4, False)

                                    dr_Mapping.Item("MapAmt") = "0"

                                    dtblTrialBalance.Rows.Add(dr_Mapping)
                                End If
                            Next
                        End If
                    End With
                Else

                    ' Main category only: the ranges are limited by group, entity and main
                    ' category.
                    If cboMainCat.Text.Trim <> "" And cboSubCat.Text.Trim = "" Then
                        '//retrieve all records from selected category
                        sSQL = "SELECT FromTBCode, ToTBCode " & _
                               "FROM M_Compare_TBCodeCat_Main A WITH (NOLOCK) " & _
                               "INNER JOIN M_Compare_TBCodeCat_Detail B WITH (NOLOCK) ON " & _
                               "     A.Fin_Compare_TBCodeCat_Code = B.Fin_Compare_TBCodeCat_Code " & _
                               "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                               "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                               "      CompareMainCat = '" & Replace(cboMainCat.Text("ParameterID"), "'", "''") & "'"

                        ' Each returned row is one FromTBCode to ToTBCode range that the helper
                        ' uses to pick accounts.
                        lDataset = clsConnection.gf_ExecuteDataset(sSQL)

                        gs_InitializeDTBLSingleL4withFilter(lDataset, dtblMapping, dtblTrialBalance, dtblTB)
                    End If

                    ' With a sub-category chosen, only the sub-category limits the ranges; the
                    ' main category's value takes no part in this query.
                    If cboMainCat.Text.Trim <> "" And cboSubCat.Text.Trim <> "" Then
                        '//retrieve all records from selected category
                        sSQL = "SELECT FromTBCode, ToTBCode " & _
                               "FROM M_Compare_TBCodeCat_Main A WITH (NOLOCK) " & _
                               "INNER JOIN M_Compare_TBCodeCat_Detail B WITH (NOLOCK) ON " & _
                               "     A.Fin_Compare_TBCodeCat_Code = B.Fin_Compare_TBCodeCat_Code " & _
                               "WHERE GroupCode = '" & Replace(CStr(GroupId), "'", "''") & "' AND " & _
                               "      EntityCode = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "' AND " & _
                               "      CompareSubCat = '" & Replace(cboSubCat.Text("ParameterID"), "'", "''") & "'"

                        lDataset = clsConnection.gf_ExecuteDataset(sSQL)

                        gs_InitializeDTBLSingleL4withFilter(lDataset, dtblMapping, dtblTrialBalance, dtblTB)
                    End If
                End If


                dtblClone = New DataTable
                dtblClone = dtblTrialBalance.Clone

                DV = New DataView(dtblTrialBalance)
                ' The sort is on the string AccSource, so codes order character by character, and
                ' 100 comes before 20.
                DV.Sort = "AccSource"
                dtblClone = DV.ToTable("")

                With dtblClone
                    Try
                        ' Any exception from clearing is swallowed so the refill can go on, and
                        ' the rows are then created again from scratch.
                        dgvSingleL4.Rows.Clear()   '1st time is OK, second time onwards will report ERROR !! 
                    Catch ex As Exception

                    End Try
                    If .Rows.Count > 0 Then

                        ' All rows are added in one call, so the indexed writes below find an
                        ' existing row at each index from 0 to Count - 1.
                        dgvSingleL4.Rows.Add(.Rows.Count)   'To stop Systems check," Object reference not set to an instance of an object."


                        For iCounter = 0 To .Rows.Count - 1

                            dgvSingleL4.Rows(iCounter).Cells("Code").Value = clsExtended.IsDBStrNull(.Rows(iCounter).Item("AccSource"))
                            dgvSingleL4.Rows(iCounter).Cells("Description").Value = clsExtended.IsDBStrNull(.Rows(iCounter).Item("Description"))
                            dgvSingleL4.Rows(iCounter).Cells("COA_Code").Value = clsExtended.IsDBStrNull(.Rows(iCounter).Item("COA_Code"))
                            ' The Tag on the COA_Code and Level4 cells holds the Fin_COA_Code key
                            ' behind the shown code, and it is blank for unmapped accounts.
                            dgvSingleL4.Rows(iCounter).Cells("COA_Code").Tag = clsExtended.IsDBStrNull(.Rows(iCounter).Item("Fin_COA_Code"))
                            dgvSingleL4.Rows(iCounter).Cells("Level4").Value = clsExtended.IsDBStrNull(.Rows(iCounter).Item("Level4"))
                            dgvSingleL4.Rows(iCounter).Cells("Level4").Tag = clsExtended.IsDBStrNull(.Rows(iCounter).Item("Fin_COA_Code"))
                            ' TBAmt is formatted again on its way into the grid, while MapAmt is
                            ' copied as stored.
                            dgvSingleL4.Rows(iCounter).Cells("TBAmt").Value = FormatNumber(clsExtended.IsDBStrNull(.Rows(iCounter).Item("TBAmt")), False)
                            dgvSingleL4.Rows(iCounter).Cells("MapAmt").Value = clsExtended.IsDBStrNull(.Rows(iCounter).Item("MapAmt"))
                        Next

                    End If
                End With
            End If


        Catch ex As Exception
            ' Errors anywhere, the database call included, go to the shared handler, and the grid
            ' may then be left partly filled.
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Appends to dtblSingleL4 the accounts that fall inside any range listed in the first table of
    ''' lDataSet, and skips accounts already present. With no table or no range rows it adds
    ''' nothing, and the caller then shows an empty grid.
    ''' </summary>
    Private Sub gs_InitializeDTBLSingleL4withFilter(ByRef lDataSet As DataSet, ByRef dtblMapping As DataTable, ByRef dtblSingleL4 As DataTable, ByRef dtblTB As DataTable)
        Dim sFromTBCode As String
        Dim sToTBCode As String

        With lDataSet
            If .Tables.Count > 0 Then
                'Loading Criteria from TB Code Category Master Table
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        Dim iCriteriaCounter As Integer
                        Dim iTabCounter As Integer

                        For iCriteriaCounter = 0 To .Rows.Count - 1
                            ' The bounds are inclusive string comparisons, so From 1000 To 1999
                            ' also admits 15, because 15 sorts between them character by
                            ' character.
                            sFromTBCode = .Rows(iCriteriaCounter).Item("FromTBCode")
                            sToTBCode = .Rows(iCriteriaCounter).Item("ToTBCode")
                            sFromTBCode = sFromTBCode.Replace("'", "''")
                            sToTBCode = sToTBCode.Replace("'", "''")

                            ' Mapping rows in a range are added before trial-balance rows, so a
                            ' mapped account takes its values from the mapping table.
                            If dtblMapping.Rows.Count > 0 Then
                                With dtblMapping
                                    Dim dr_Mapping() As DataRow = .Select("AccSource >= '" & sFromTBCode & "' AND AccSource <= '" & sToTBCode & "'")

                                    If dr_Mapping.Length > 0 Then
                                        Dim sSingleL4 As String

                                        For iTabCounter = 0 To dr_Mapping.Length - 1
                                            sSingleL4 = dr_Mapping(iTabCounter).Item("AccSource")
                                            sSingleL4 = sSingleL4.Replace("'", "''")

                                            Dim drs_dtbl As DataRow()

                                            'Insert Single L4 from Mapping
                                            drs_dtbl = dtblSingleL4.Select("AccSource = '" & sSingleL4 & "'")

                                            If drs_dtbl.Length = 0 Then
                                                Dim dr_SingleL4 As DataRow
                                                dr_SingleL4 = dtblSingleL4.NewRow

                                                dr_SingleL4.Item("AccSource") = dr_Mapping(iTabCounter).Item("AccSource")
                                                dr_SingleL4.Item("Description") = dr_Mapping(iTabCounter).Item("Description")
                                                dr_SingleL4.Item("Fin_COA_Code") = dr_Mapping(iTabCounter).Item("Fin_COA_Code")
                                                dr_SingleL4.Item("COA_Code") = dr_Mapping(iTabCounter).Item("COA_Code")
                                                dr_SingleL4.Item("Level4") = dr_Mapping(iTabCounter).Item("Level4")
                                                dr_SingleL4.Item("TBAmt") = dr_Mapping(iTabCounter).Item("TBAmt")
                                                If clsExtended.IsDBStrNull(dr_Mapping(iTabCounter).Item("Fin_COA_Code")) <> "" Then
                                                    dr_SingleL4.Item("MapAmt") = dr_Mapping(iTabCounter).Item("TBAmt")
                                                Else
                                                    dr_SingleL4.Item("MapAmt") = "0"
                                                End If

                                                dtblSingleL4.Rows.Add(dr_SingleL4)
                                            End If
                                        Next
                                    End If
                                End With
                            End If

                            'Insert Single L4 from TB
                            If dtblTB.Rows.Count > 0 Then
                                With dtblTB
                                    Dim dr_Level4() As DataRow = .Select("AccSource >= '" & sFromTBCode & "' AND AccSource <= '" & sToTBCode & "'")

                                    If dr_Level4.Length > 0 Then
                                        Dim sSingleL4 As String

                                        For iTabCounter = 0 To dr_Level4.Length - 1
                                            sSingleL4 = dr_Level4(iTabCounter).Item("AccSource")
                                            sSingleL4 = sSingleL4.Replace("'", "''")

                                            Dim drs_dtbl As DataRow()
                                            drs_dtbl = dtblSingleL4.Select("AccSource = '" & sSingleL4 & "'")

                                            If drs_dtbl.Length = 0 Then
                                                Dim drs_Mapping As DataRow() = dtblMapping.Select("AccSource = '" & sSingleL4 & "'")

                                                ' An account with any mapping row is never taken
                                                ' from the trial balance, so its TBAmt comes only
                                                ' from the mapping table.
                                                If drs_Mapping.Length = 0 Then
                                                    Dim dr_SingleL4 As DataRow
                                                    dr_SingleL4 = dtblSingleL4.NewRow

                                                    Dim dblMapped As Double

                                                    dr_SingleL4.Item("AccSource") = dr_Level4(iTabCounter).Item("AccSource")
                                                    dr_SingleL4.Item("Description") = dr_Level4(iTabCounter).Item("Description")
                                                    dr_SingleL4.Item("Fin_COA_Code") = ""
                                                    dr_SingleL4.Item("COA_Code") = ""
                                                    dr_SingleL4.Item("Level4") = ""
                                                    ' The same net as the unfiltered path: Debit 200 and
                                                    ' Credit 750 give -550.
                                                    dblMapped = clsExtended.IsDBNumberNull(dr_Level4(iTabCounter).Item("Debit")) - clsExtended.IsDBNumberNull(dr_Level4(iTabCounter).Item("Credit"))
                                                    dr_SingleL4.Item("TBAmt") = FormatNumber(dblMapped, False)

                                                    dr_SingleL4.Item("MapAmt") = "0"

                                                    dtblSingleL4.Rows.Add(dr_SingleL4)
                                                End If
                                            End If
                                        Next
                                    End If
                                End With
                            End If
                        Next
                    Else
                        ' The category has no ranges defined, so nothing is added.
                        Exit Sub
                    End If
                End With
            Else
                Exit Sub
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sums TBAmt and MapAmt over the grid rows that are visible, so rows hidden by a grid filter
    ''' are left out of both totals.
    ''' </summary>
    Public Sub gs_Compute_SingleL4Total(ByRef dgvSingleL4 As FMerge_DataGridViewEntry, ByRef txtSingleL4TotalTBAmt As FMerge_NumberBox, ByRef txtSingleL4TotalMappedAmt As FMerge_NumberBox)
        Dim iCounter As Integer
        Dim dblTotalTBAmt As Double
        Dim dblTotalMappedAmt As Double
        Try

            ' The boxes are zeroed first, so if summing fails they show 0 rather than a stale
            ' total.
            txtSingleL4TotalTBAmt.Text = 0
            txtSingleL4TotalMappedAmt.Text = 0

            With dgvSingleL4
                If .Rows.Count > 0 Then
                    For iCounter = 0 To .Rows.Count - 1

                        ' For example, three rows with TBAmt 100, 50 and 25, where the 50 row is
                        ' hidden, give a TB total of 125.
                        If .Rows(iCounter).Visible Then
                            dblTotalTBAmt = dblTotalTBAmt + clsExtended.IsDBNumberNull(.Rows(iCounter).Cells("TBAmt").Value)
                            dblTotalMappedAmt = dblTotalMappedAmt + clsExtended.IsDBNumberNull(.Rows(iCounter).Cells("MapAmt").Value)
                        End If

                    Next
                End If
            End With

            txtSingleL4TotalTBAmt.Text = clsExtended.FormatNumber(dblTotalTBAmt, False)
            txtSingleL4TotalMappedAmt.Text = clsExtended.FormatNumber(dblTotalMappedAmt, False)


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        Finally

        End Try

    End Sub


    ''' <summary>
    ''' Fills the five bottom boxes with column sums taken from the level-4 table rows whose
    ''' Fin_COA_Code equals the key of the selected level-4 filter entry.
    ''' </summary>
    Public Sub gs_InitializeSingleL4Bottom(ByRef txtSingleL4MapAmt As FMerge_NumberBox, ByRef txtSingleL4ExpResult As FMerge_NumberBox, _
                                           ByRef txtSingleL4Var As FMerge_NumberBox, _
                                           ByRef txtSingleL4Adj As FMerge_NumberBox, ByRef txtSingleL4NetVar As FMerge_NumberBox, _
                                          ByRef cboFilterL4 As FMerge_LookUp, ByRef dtblL4 As DataTable)
        Dim iCounter As Integer

        Dim dblL4TotalAmt As Double
        Dim dblL4TotalExpAmt As Double
        Dim dblL4TotalAdjAmt As Double
        Dim dblL4NetVar As Double
        Dim dblL4TotalVar As Double
        Try

            ' Resetting first means a blank filter, an empty table or no matching row all leave
            ' zeros, which are then written back as formatted zeros below.
            txtSingleL4MapAmt.Text = "0"
            txtSingleL4ExpResult.Text = "0"
            txtSingleL4Var.Text = "0"
            txtSingleL4Adj.Text = "0"
            txtSingleL4NetVar.Text = "0"

            If cboFilterL4.Text.Trim <> "" Then
                With dtblL4
                    If .Rows.Count > 0 Then
                        ' The match uses the lookup's Fin_COA_Code column, not its shown text.
                        Dim drs_SingleL4() As DataRow = dtblL4.Select("Fin_COA_Code = '" & cboFilterL4.Text("Fin_COA_Code") & "'")

                        If drs_SingleL4.Length > 0 Then
                            For iCounter = 0 To drs_SingleL4.Length - 1
                                ' Each box sums its own column; NetVar is summed as stored and is
                                ' not rebuilt here from Var and Adj.
                                dblL4TotalAmt = dblL4TotalAmt + clsExtended.IsDBNumberNull(drs_SingleL4(iCounter).Item("L4Amt"))
                                dblL4TotalExpAmt = dblL4TotalExpAmt + clsExtended.IsDBNumberNull(drs_SingleL4(iCounter).Item("ExpAmt"))
                                dblL4TotalVar = dblL4TotalVar + clsExtended.IsDBNumberNull(drs_SingleL4(iCounter).Item("Var"))
                                dblL4TotalAdjAmt = dblL4TotalAdjAmt + clsExtended.IsDBNumberNull(drs_SingleL4(iCounter).Item("Adj"))
                                dblL4NetVar = dblL4NetVar + clsExtended.IsDBNumberNull(drs_SingleL4(iCounter).Item("NetVar"))
                            Next
                        End If
                    End If
                End With
            End If

            txtSingleL4MapAmt.Text = clsExtended.FormatNumber(dblL4TotalAmt, False)
            txtSingleL4ExpResult.Text = clsExtended.FormatNumber(dblL4TotalExpAmt, False)
            txtSingleL4Var.Text = clsExtended.FormatNumber(dblL4TotalVar, False)
            txtSingleL4Adj.Text = clsExtended.FormatNumber(dblL4TotalAdjAmt, False)
            txtSingleL4NetVar.Text = clsExtended.FormatNumber(dblL4NetVar, False)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Recomputes one L4 row's adjustment from the journal table, then refreshes the parents bottom
    ''' up, L3 then L2. Adj is rebuilt from zero on each call, so repeated edits do not accumulate.
    ''' Errors are reported.
    ''' </summary>
    Public Sub gs_SingleL4_AmtEdit(ByRef sFin_COA_Code As String, ByRef dtblL4 As DataTable, ByRef dtblL3 As DataTable, ByRef dtblL2 As DataTable, ByRef dtblJr As DataTable)
        Dim iCounter As Integer
        Dim dsCOA As DataSet
        Dim sFin_COA_Level3_Code As String
        Dim sFin_COA_Level2_Code As String
        Try
            ' Both parent codes start blank. The level-2 code is passed to the level-3 step, and
            ' the level-2 refresh below runs only if the code is non-blank by then, since nothing
            ' else in this method sets it.
            sFin_COA_Level3_Code = ""
            sFin_COA_Level2_Code = ""
            dsCOA = New DataSet

            'retrieve L3 COA from the selected L4 COA record
            dsCOA = gf_RetrieveCOARecord(sFin_COA_Code)

            With dsCOA
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' Only the first COA row is used; with no row the level-3 code stays
                            ' blank and neither parent step runs.
                            sFin_COA_Level3_Code = .Rows(0).Item("Fin_COA_LevelThree_Code")
                        End If
                    End With
                End If
            End With

            '//Recompute L4 Totals
            With dtblL4
                '///edit L4 record with Adj Amt
                If .Rows.Count > 0 Then
                    Dim dblAdjAmt As Double
                    ' Only the first L4 row with this code is updated, even if the filter matches
                    ' several rows.
                    Dim drs_SingleL4() As DataRow = dtblL4.Select("Fin_COA_Code = '" & sFin_COA_Code & "'")

                    If drs_SingleL4.Length > 0 Then
                        dblAdjAmt = 0

                        If dtblJr.Rows.Count > 0 Then
                            ' Each journal line with this code adds debit minus credit, so lines
                            ' of 30/0 and 0/50 give Adj -20.
                            Dim drs_Jr() As DataRow = dtblJr.Select("Fin_COA_Code = '" & sFin_COA_Code & "'")
                            If drs_Jr.Length > 0 Then
                                For iCounter = 0 To drs_Jr.Length - 1
                                    dblAdjAmt = dblAdjAmt + (clsExtended.IsDBNumberNull(drs_Jr(iCounter).Item("Debit")) - clsExtended.IsDBNumberNull(drs_Jr(iCounter).Item("Credit")))
                                Next
                            End If
                        End If
                        drs_SingleL4(0).Item("Adj") = FormatNumber(dblAdjAmt, False)


                        Dim dblNetVar As Double
                        dblNetVar = 0
                        ' NetVar is Var plus the new Adj, for example Var 100 and Adj -20 give 80;
                        ' Var itself is left as it is.
                        dblNetVar = clsExtended.IsDBNumberNull(drs_SingleL4(0).Item("Var")) + dblAdjAmt
                        drs_SingleL4(0).Item("NetVar") = FormatNumber(dblNetVar, False)

                    End If
                End If
            End With

            ' The L3 step receives the L4 table after this row has been written, and the L2 step
            ' runs after L3 with the L3 table it has refreshed.
            If sFin_COA_Level3_Code <> "" Then
                gs_DTBLL3_RowEdit(dtblL3, sFin_COA_Level3_Code, sFin_COA_Level2_Code, dtblL4, dtblJr)
            End If

            If sFin_COA_Level2_Code <> "" Then
                gs_DTBLL2_RowEdit(dtblL2, sFin_COA_Level2_Code, dtblL3, dtblJr)
            End If

        Catch ex As Exception
            ' Errors go to the shared handler; an L4 row already written keeps its new values even
            ' if a parent step fails.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
End Class
