' Links source accounts to Fin_COA codes and totals their amounts, working on DataTables the
' caller owns and changing their rows in place. dtblMapping holds rows keyed by AccSource, dtblL4
' maps each Fin_COA_Code to a level-three code, and dtblL3 maps each level-three code to a
' level-two code. gs_MappingDGV_RowEdit writes one edited grid row back into dtblMapping and
' re-derives its level codes. gs_ReCompute_DTBL_ChangeONTBMapping rolls dtblTB amounts up through
' dtblL4, dtblL3 and dtblL2, and gs_InitializeDGVAccountDetailData lists the source accounts under
' one chosen code. Amounts are stored as FormatNumber text and are read back through
' IsDBNumberNull whenever they are summed or compared.
Imports FMergeBusiness.clsExtended
Imports DrateTix
Imports FMergeBusiness
Imports RalviRel
Imports System.Windows.Forms
Imports FMergeControl

Partial Public Class clsTrxEditCOAMapping
    Inherits clsData

#Region "gs_InitializeDGVAccountDetailData"
    ''' <summary>
    ''' Fills dgvAccountDetail with the source accounts whose mapped code, at the level chosen by
    ''' iType, equals sFin_Account_Code. It first builds a working table from dtblMapping, adding
    ''' level-three and level-two codes looked up through dtblL4 and dtblL3 and a TBAmt taken from
    ''' dtblTB. It then filters that table, sorts it by AccSource and copies it into the grid. An
    ''' empty sFin_Account_Code skips all of this and leaves the grid unchanged.
    ''' </summary>
    Public Sub gs_InitializeDGVAccountDetailData(ByRef sFin_Account_Code As String, _
                                                ByRef iType As Integer, _
                                                ByRef dtblMapping As DataTable, _
                                          ByRef dgvAccountDetail As FMerge_DataGridViewEntry, _
                                          ByRef chkHideTB As CheckBox, _
                                          ByRef dtblTB As DataTable, _
                                          ByRef dtblL4 As DataTable, _
                                          ByRef dtblL3 As DataTable)
        Try
            Dim dtblAccountDetail As DataTable
            Dim dtblAccountDetailGroupBy As DataTable
            Dim ii As Integer

            'Generate ra thanh phan account source de nguoi dung chon, neu nguoi dung chon
            'cai nao roi minh map voi cai nao ma thoi
            If sFin_Account_Code <> "" Then
                '======SOURCE DATATABLE======
                dtblAccountDetail = New DataTable
                Dim sFin_LevelTwo As String = ""
                Dim sFin_LevelThree As String = ""
                Dim sFin_LevelFour As String = ""
                ' This is a working copy of dtblMapping with the derived level codes added, so the
                ' later Select can filter on any of the three levels by column name.
                Dim dtblMapping_Dtl As New DataTable
                With dtblMapping_Dtl
                    .Columns.Add("AccSource", GetType(System.String))
                    .Columns.Add("AccSouceDesc", GetType(System.String))
                    .Columns.Add("Fin_COA_Code", GetType(System.String))
                    .Columns.Add("Fin_COA_LevelThree_Code", GetType(System.String))
                    .Columns.Add("Fin_COA_LevelTwo_Code", GetType(System.String))
                    .Columns.Add("TBAmt", GetType(System.String))
                End With
                With dtblMapping
                    Dim objRow As DataRow
                    Dim drow_L4 As DataRow()
                    Dim drow_L3 As DataRow()
                    Dim drowTB() As DataRow
                    Dim dcTBAmt As Double = 0

                    If .Rows.Count > 0 Then
                        For ii = 0 To .Rows.Count - 1
                            objRow = dtblMapping_Dtl.NewRow
                            objRow("AccSource") = .Rows(ii)("AccSource")
                            objRow("AccSouceDesc") = .Rows(ii)("AccSouceDesc")
                            objRow("Fin_COA_Code") = .Rows(ii)("Fin_COA_Code")
                            ' Both level codes are reset on each pass so that a failed lookup does
                            ' not carry over the previous row's codes.
                            sFin_LevelThree = ""
                            sFin_LevelTwo = ""

                            '------Fin_COA_LevelThree_Code
                            If dtblL4.Rows.Count > 0 Then
                                ' Only the first dtblL4 row with this Fin_COA_Code is used. A
                                ' miss, or an empty dtblL4, leaves the level-three code blank, and
                                ' that also leaves the level-two code blank.
                                drow_L4 = dtblL4.Select("Fin_COA_Code = '" & .Rows(ii)("Fin_COA_Code") & "'")
                                If drow_L4.Length > 0 Then
                                    sFin_LevelThree = drow_L4(0)("Fin_COA_LevelThree_Code")
                                End If
                            End If
                            ' Level two is reached only through level three. For example,
                            ' Fin_COA_Code A100 maps to level three A10 in dtblL4, which maps to
                            ' level two A1 in dtblL3.
                            If sFin_LevelThree <> "" Then
                                If dtblL3.Rows.Count > 0 Then
                                    drow_L3 = dtblL3.Select("Fin_COA_LevelThree_Code = '" & sFin_LevelThree & "'")
                                    If drow_L3.Length > 0 Then
                                        sFin_LevelTwo = drow_L3(0)("Fin_COA_LevelTwo_Code")
                                    End If
                                End If
                            End If
                            objRow("Fin_COA_LevelThree_Code") = sFin_LevelThree
                            objRow("Fin_COA_LevelTwo_Code") = sFin_LevelTwo
                            '----------------------

                            objRow("TBAmt") = 0
                            dcTBAmt = 0
                            If dtblTB.Rows.Count > 0 Then
                                sFin_LevelFour = .Rows(ii)("AccSource")
                                ' Apostrophes are doubled so that an AccSource containing ' stays
                                ' a valid string literal inside the Select filter expression.
                                sFin_LevelFour = sFin_LevelFour.Replace("'", "''")
                                drowTB = dtblTB.Select("AccSource = '" & sFin_LevelFour & "'")
                                ' Only the first dtblTB row matching AccSource counts. For
                                ' example, Debit 1500 and Credit 200 give 1300, and a source with
                                ' no dtblTB row keeps 0.
                                If drowTB.Length > 0 Then
                                    'tinh TBAmt cho L2=Debit-Credit
                                    dcTBAmt = IsDBNumberNull(drowTB(0)("Debit")) - IsDBNumberNull(drowTB(0)("Credit"))
                                End If
                            End If
                            ' TBAmt is stored as text. True passed as the digits argument converts
                            ' to -1, which means the regional default number of decimals, so 1300
                            ' becomes 1,300.00 under a US culture.
                            objRow("TBAmt") = FormatNumber(dcTBAmt, True)
                            dtblMapping_Dtl.Rows.Add(objRow)
                        Next
                    End If
                End With
                '----------------------------------------------------------
                Dim FIN_Group As String = ""
                ' iType picks the column that sFin_Account_Code is matched against: 2 for level
                ' two, 3 for level three, 4 for Fin_COA_Code itself. For example, iType 3 with A10
                ' lists every source whose Fin_COA_Code maps to level three A10.
                Select Case iType
                    Case 2
                        FIN_Group = "Fin_COA_LevelTwo_Code"
                    Case 3
                        FIN_Group = "Fin_COA_LevelThree_Code"
                    Case 4
                        FIN_Group = "Fin_COA_Code"
                End Select

                With dtblAccountDetail
                    .Columns.Add("AccSource", GetType(System.String))
                    .Columns.Add("Description", GetType(System.String))
                    .Columns.Add("TBAmt", GetType(System.String))
                End With
                If dtblMapping_Dtl.Rows.Count > 0 Then
                    ' Every matching row is taken, not just the first, so several source accounts
                    ' can be listed under one code.
                    Dim drowSelect() = dtblMapping_Dtl.Select(FIN_Group & " = '" & sFin_Account_Code & "'")
                    If drowSelect.Length > 0 Then
                        Dim bShow As Boolean
                        Dim dblTBAmt As Double
                        Dim iindex As Integer
                        Dim objNewRow As DataRow
                        For iindex = 0 To drowSelect.Length - 1
                            dblTBAmt = IsDBNumberNull(drowSelect(iindex)("TBAmt"))
                            ' A row is shown when its TBAmt is non-zero or when chkHideTB is
                            ' unchecked, so zero-amount rows are hidden only while the box is
                            ' ticked.
                            bShow = False
                            If dblTBAmt <> 0 Then
                                bShow = True
                            Else
                                If Not chkHideTB.Checked Then
                                    bShow = True
                                End If
                            End If
                            If bShow Then
                                objNewRow = dtblAccountDetail.NewRow
                                objNewRow("AccSource") = drowSelect(iindex)("AccSource")
                                objNewRow("Description") = drowSelect(iindex)("AccSouceDesc")
                                ' TBAmt is read back from its formatted text and then formatted
                                ' again for display.
                                objNewRow("TBAmt") = FormatNumber(IsDBNumberNull(drowSelect(iindex)("TBAmt")), True)
                                dtblAccountDetail.Rows.Add(objNewRow)
                            End If
                        Next
                    End If
                End If
                dtblAccountDetailGroupBy = New DataTable
                dtblAccountDetailGroupBy = dtblAccountDetail.Clone
                ' The DataView sorts AccSource as a string, and ToTable returns the rows in that
                ' order, so 10 comes before 9.
                Dim dview As New DataView(dtblAccountDetail)
                dview.Sort = "AccSource"
                dtblAccountDetailGroupBy = dview.ToTable
                With dtblAccountDetailGroupBy
                    ' The grid is cleared first, so it is left empty when no line passes the filter.
                    dgvAccountDetail.Rows.Clear()
                    If .Rows.Count > 0 Then
                        ' All rows are added in one call and then filled by index; the indexes
                        ' match the table rows only because the grid was just cleared. The grid
                        ' needs columns named Code, Description and TBAmt, otherwise the cell
                        ' lookup throws.
                        dgvAccountDetail.Rows.Add(.Rows.Count)
                        For ii = 0 To .Rows.Count - 1
                            dgvAccountDetail.Rows(ii).Cells("Code").Value = IsDBStrNull(.Rows(ii)("AccSource"))
                            dgvAccountDetail.Rows(ii).Cells("Description").Value = IsDBStrNull(.Rows(ii)("Description"))
                            dgvAccountDetail.Rows(ii).Cells("TBAmt").Value = IsDBStrNull(.Rows(ii)("TBAmt"))
                        Next
                    End If
                End With
            End If
            '----------------------- 
        Catch ex As Exception
            ' Any exception ends the method early and goes to gclsError.gf_ErrorHandler, which can
            ' leave the grid only partly filled.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "gs_MappingDGV_RowEdit"
    ''' <summary>
    ''' Writes one edited row of dgvMapping back into the first dtblMapping row with the same
    ''' AccSource; when no row matches, nothing changes. Codes are taken from cell Tags and display
    ''' texts from cell Values. The level-three and level-two codes are then re-derived from the new
    ''' Fin_COA_Code through dtblL4 and dtblL3. Amounts are not recomputed here;
    ''' gs_ReCompute_DTBL_ChangeONTBMapping recomputes them from dtblMapping.
    ''' </summary>
    Public Sub gs_MappingDGV_RowEdit(ByRef dgvMapping As FMerge_DataGridViewEntry, _
                                    ByRef iRowIndex As Integer, _
                                    ByRef dtblMapping As DataTable, _
                                    ByRef dtblL4 As DataTable, _
                                    ByRef dtblL3 As DataTable)
        Try
            Dim sAccSource As String = "" 'K day la TBSource
            Dim sFin_LevelTwo As String = ""
            Dim sFin_LevelThree As String = ""
            Dim Source As String = ""
            Dim objSelectRow As DataRow()
            Dim objSelectRowFIN_L4 As DataRow()
            Dim objSelectRowFIN_L3 As DataRow()
            ' An empty Code cell gives Nothing here, so the Replace call throws and the Catch
            ' below handles the exception.
            sAccSource = dgvMapping.Rows(iRowIndex).Cells("Code").Value
            Source = sAccSource.Replace("'", "''")
            With dtblMapping
                If .Rows.Count > 0 Then
                    '------Fin_COA_LevelFour_Code
                    objSelectRow = .Select("AccSource = '" & Source & "'")
                    If objSelectRow.Length > 0 Then

                        ' The COA_Code cell keeps the code in its Tag and the visible text in its
                        ' Value, and both are stored. The Level4 cell's text becomes Description.
                        objSelectRow(0)("Fin_COA_Code") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("COA_Code").Tag)
                        objSelectRow(0)("COA_Code") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("COA_Code").Value)
                        objSelectRow(0)("Description") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("Level4").Value)
                        '------Fin_COA_LevelThree_Code
                        If objSelectRow(0)("Fin_COA_Code") <> "" Then
                            If dtblL4.Rows.Count > 0 Then
                                ' Only the first dtblL4 match counts, the same as in
                                ' gs_InitializeDGVAccountDetailData.
                                objSelectRowFIN_L4 = dtblL4.Select("Fin_COA_Code = '" & objSelectRow(0)("Fin_COA_Code") & "'")
                                If objSelectRowFIN_L4.Length > 0 Then
                                    sFin_LevelThree = objSelectRowFIN_L4(0)("Fin_COA_LevelThree_Code")
                                End If
                            End If
                        End If
                        If sFin_LevelThree <> "" Then
                            If dtblL3.Rows.Count > 0 Then
                                objSelectRowFIN_L3 = dtblL3.Select("Fin_COA_LevelThree_Code = '" & sFin_LevelThree & "'")
                                If objSelectRowFIN_L3.Length > 0 Then
                                    sFin_LevelTwo = objSelectRowFIN_L3(0)("Fin_COA_LevelTwo_Code")
                                End If
                            End If
                        End If
                        ' Both level codes are written even when blank, so on this path the
                        ' mapping row keeps no level codes from its previous Fin_COA_Code.
                        objSelectRow(0)("Fin_COA_LevelThree_Code") = sFin_LevelThree
                        objSelectRow(0)("Fin_COA_LevelTwo_Code") = sFin_LevelTwo
                        '----------------------

                        objSelectRow(0)("Fin_IndustriesCode") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("BizSegment").Tag)
                        ' Like Fin_IndustriesCode just above, the segment and location columns
                        ' take the code from the cell Tag and the text from the cell Value.
                        objSelectRow(0)("BizSegment") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("BizSegment").Value)
                        objSelectRow(0)("Fin_Customer_Location") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("CLocation").Tag)
                        objSelectRow(0)("CLDesc") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("CLocation").Value)
                        objSelectRow(0)("Fin_Customer_Assets") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("ALocation").Tag)
                        objSelectRow(0)("CADesc") = IsDBStrNull(dgvMapping.Rows(iRowIndex).Cells("ALocation").Value)
                    End If
                End If
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "gs_ReCompute_DTBL_ChangeONTBMapping"
    ''' <summary>
    ''' Recomputes the draft, system and variance amounts in dtblL4, dtblL3 and dtblL2 after the
    ''' mapping or dtblTB changes. Each source's TBAmt (Debit minus Credit) is summed into the L4
    ''' row for its Fin_COA_Code. L4 rows are then summed into L3 by level-three code, and L3 rows
    ''' into L2 by level-two code. The three passes must run in this order, because each one reads
    ''' the amounts just written to the level below it.
    ''' </summary>
    Public Sub gs_ReCompute_DTBL_ChangeONTBMapping(ByRef dtblTB As DataTable, _
                                                   ByRef dtblMapping As DataTable, _
                                                   ByRef dtblL2 As DataTable, _
                                                   ByRef dtblL3 As DataTable, _
                                                   ByRef dtblL4 As DataTable, _
                                                   ByRef dtblSysAmt As DataTable)
        Try
            Dim ii As Integer
            ' This working table has no level-code columns; the roll-up relies on the level codes
            ' already stored in dtblL4 and dtblL3.
            Dim dtblMapping_Dtl As New DataTable
            With dtblMapping_Dtl
                .Columns.Add("AccSource", GetType(System.String))
                .Columns.Add("AccSouceDesc", GetType(System.String))
                .Columns.Add("Fin_COA_Code", GetType(System.String))
                .Columns.Add("TBAmt", GetType(System.String))
            End With
            With dtblMapping
                Dim objRow As DataRow
                Dim dcTBAmt As Double = 0
                Dim sTB_Source As String = ""
                Dim drowTB() As DataRow

                If .Rows.Count > 0 Then
                    For ii = 0 To .Rows.Count - 1
                        objRow = dtblMapping_Dtl.NewRow
                        objRow("AccSource") = .Rows(ii)("AccSource")
                        objRow("AccSouceDesc") = .Rows(ii)("AccSouceDesc")
                        objRow("Fin_COA_Code") = .Rows(ii)("Fin_COA_Code")

                        objRow("TBAmt") = 0
                        dcTBAmt = 0
                        If dtblTB.Rows.Count > 0 Then
                            sTB_Source = .Rows(ii)("AccSource")
                            sTB_Source = sTB_Source.Replace("'", "''")
                            ' Only the first dtblTB row for each AccSource counts, and a source
                            ' missing from dtblTB contributes 0.
                            drowTB = dtblTB.Select("AccSource = '" & sTB_Source & "'")
                            If drowTB.Length > 0 Then
                                'tinh TBAmt cho L2=Debit-Credit
                                dcTBAmt = IsDBNumberNull(drowTB(0)("Debit")) - IsDBNumberNull(drowTB(0)("Credit"))
                            End If
                        End If
                        objRow("TBAmt") = FormatNumber(dcTBAmt, True)

                        dtblMapping_Dtl.Rows.Add(objRow)
                    Next
                End If
            End With
            With dtblL4
                'tinh lai DraftL4Amt
                If .Rows.Count > 0 Then
                    Dim dblDraftL4Amt As Double = 0
                    Dim dblSysL4Amt As Double = 0
                    Dim dblVari As Double = 0
                    Dim drowSelectTBM As DataRow()
                    Dim drowSelectSYS As DataRow()
                    Dim ix As Integer
                    For ii = 0 To .Rows.Count - 1
                        dblDraftL4Amt = 0
                        dblSysL4Amt = 0
                        dblVari = 0
                        If dtblMapping_Dtl.Rows.Count > 0 Then
                            ' Every mapping row with this Fin_COA_Code is summed. For example,
                            ' sources with TBAmt 1,300.00 and -300.00 give DraftL4Amt 1,000.00,
                            ' and a code that no source maps to gets 0.
                            drowSelectTBM = dtblMapping_Dtl.Select("Fin_COA_Code='" & .Rows(ii)("Fin_COA_Code") & "'")
                            If drowSelectTBM.Length > 0 Then
                                'Nhom theo TB_Source
                                For ix = 0 To drowSelectTBM.Length - 1
                                    dblDraftL4Amt += IsDBNumberNull(drowSelectTBM(ix)("TBAmt"))
                                Next
                            End If
                        End If
                        .Rows(ii)("DraftL4Amt") = FormatNumber(dblDraftL4Amt, True)
                        'Quan Trong
                        If .Rows(ii)("Edit") = False Then
                            If dtblSysAmt.Rows.Count > 0 Then
                                drowSelectSYS = dtblSysAmt.Select("Fin_COA_Code='" & .Rows(ii)("Fin_COA_Code") & "'")
                                If drowSelectSYS.Length > 0 Then
                                    For ix = 0 To drowSelectSYS.Length - 1
                                        dblSysL4Amt += IsDBNumberNull(drowSelectSYS(ix)("SysAmt"))
                                    Next
                                End If
                            End If
                            .Rows(ii)("SysManAmt") = FormatNumber(dblSysL4Amt, True)
                        End If
                        ' Variance is the draft amount minus SysManAmt, both read back from text.
                        ' For example, 1,000.00 against 900.00 gives 100.00.
                        dblVari = IsDBNumberNull(.Rows(ii)("DraftL4Amt")) - IsDBNumberNull(.Rows(ii)("SysManAmt"))
                        .Rows(ii)("Variance") = FormatNumber(dblVari, True)
                    Next
                End If
            End With

            With dtblL3
                If .Rows.Count > 0 Then
                    Dim dblDraftL3Amt As Double = 0
                    Dim dblSysL3Amt As Double = 0
                    Dim dblVari As Double = 0
                    Dim drowSelect As DataRow()
                    Dim ix As Integer
                    For ii = 0 To .Rows.Count - 1
                        dblDraftL3Amt = 0
                        dblSysL3Amt = 0
                        dblVari = 0
                        If dtblL4.Rows.Count > 0 Then
                            ' The L3 totals use the L4 amounts written in the loop above, matched
                            ' by level-three code. SysManAmt at L3 is always replaced by this sum,
                            ' with no Edit check.
                            drowSelect = dtblL4.Select("Fin_COA_LevelThree_Code='" & .Rows(ii)("Fin_COA_LevelThree_Code") & "'")
                            If drowSelect.Length > 0 Then
                                'Nhom theo Fin_COa_Code Level 3- 4
                                For ix = 0 To drowSelect.Length - 1
                                    dblDraftL3Amt += IsDBNumberNull(drowSelect(ix)("DraftL4Amt"))
                                    dblSysL3Amt += IsDBNumberNull(drowSelect(ix)("SysManAmt"))
                                Next
                            End If
                        End If
                        .Rows(ii)("DraftL3Amt") = FormatNumber(dblDraftL3Amt, True)
                        .Rows(ii)("SysManAmt") = FormatNumber(dblSysL3Amt, True)
                        dblVari = IsDBNumberNull(.Rows(ii)("DraftL3Amt")) - IsDBNumberNull(.Rows(ii)("SysManAmt"))
                        .Rows(ii)("Variance") = FormatNumber(dblVari, True)
                    Next
                End If

            End With
            With dtblL2
                If .Rows.Count > 0 Then
                    Dim dblDraftL2Amt As Double = 0
                    Dim dblSysL2Amt As Double = 0
                    Dim dblVariL2 As Double = 0
                    Dim drowSelect As DataRow()
                    Dim ix As Integer
                    For ii = 0 To .Rows.Count - 1
                        dblDraftL2Amt = 0
                        dblSysL2Amt = 0
                        dblVariL2 = 0
                        If dtblL3.Rows.Count > 0 Then
                            ' This is the same roll-up one level higher: each L2 row sums the L3
                            ' draft and system amounts written in the pass above, matched by
                            ' level-two code.
                            drowSelect = dtblL3.Select("Fin_COA_LevelTwo_Code='" & .Rows(ii)("Fin_COA_LevelTwo_Code") & "'")
                            If drowSelect.Length > 0 Then
                                For ix = 0 To drowSelect.Length - 1
                                    dblDraftL2Amt += IsDBNumberNull(drowSelect(ix)("DraftL3Amt"))
                                    dblSysL2Amt += IsDBNumberNull(drowSelect(ix)("SysManAmt"))
                                Next
                            End If
                        End If
                        .Rows(ii)("DraftL2Amt") = FormatNumber(dblDraftL2Amt, True)
                        .Rows(ii)("SysManAmt") = FormatNumber(dblSysL2Amt, True)
                        dblVariL2 = IsDBNumberNull(.Rows(ii)("DraftL2Amt")) - IsDBNumberNull(.Rows(ii)("SysManAmt"))
                        .Rows(ii)("Variance") = FormatNumber(dblVariL2, True)
                    Next
                End If

            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region
End Class
