' Rebuilds a notes criteria grid from the subcategories and subtransactions ticked in two
' selection grids. gf_InitializeCriteria first compares each grid's ticks with the cell rows
' already held in dtblNotesCell. On any mismatch, or when the caller forces it, it prunes the
' cell, row-option and extra tables of unselected codes and resets dgFormula. It then adds one
' column per selected subcategory and one row per selected subtransaction below six header rows,
' copies stored cell values back in, and adds blank cell rows for every missing subcategory and
' subtransaction pair. The tables and the grid belong to the caller and are changed in place.
Imports DralaNorBusiness
Imports DrateTix
Imports DralaNorReport
Imports System.Windows.Forms
Imports System.Drawing
Imports Microsoft.Office.Interop

Imports System.Math
Imports System.Linq
Imports System.data
Imports System.Data.SqlClient

Partial Public Class clsWNTFSTemplateSetup : Inherits clsData
#Region "Function"

#Region "Notes Setup"

  ''' <summary>
  ''' Returns False on both the normal path and the error path, so callers see the outcome only
  ''' through the ByRef tables, the grid and blnMustInitializeCriteria.
  ''' </summary>
  Public Function gf_InitializeCriteria(ByRef dtblNotesCell As DataTable, ByRef dgvSubCategory As FMerge_DataGridViewEntry, _
                                    ByRef dgvSubTranx As FMerge_DataGridViewEntry, ByRef dtblRowOption As DataTable, _
                                    ByRef dtblExtra As DataTable, ByRef dtblExtraOther As DataTable, ByRef dgFormula As FMerge_DataGridViewEntry, ByRef blnMustInitializeCriteria As Boolean, ByRef sHeader As String) As Boolean
    Try
      Dim blnMustInitializeColumn As Boolean = False
      Dim i As Integer
      ' Both code lists start with "0" so the IN (...) filters and SQL below never get an empty
      ' list; ticking codes 12 and 15 gives "0,12,15", and ticking nothing gives "0".
      Dim sSubCat As String = "0"
      Dim sSubTranx As String = "0"

      Dim sSQL As String = ""
      Dim dtsResult As New DataSet

      With dgvSubCategory
        If .Rows.Count > 0 Then
          For i = 0 To .Rows.Count - 1
            Dim drInit() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & .Rows(i).Cells("Fin_Notes_SubCategory_Code").Value & "'")

            ' A ticked code with no cell rows, or an unticked code that still has cell rows, means
            ' the stored cells no longer match the ticks and the grid must be rebuilt.
            If .Rows(i).Cells("Select").Value = True Then
              If drInit.Length = 0 Then
                blnMustInitializeColumn = True
              End If

              sSubCat = sSubCat & "," & .Rows(i).Cells("Fin_Notes_SubCategory_Code").Value & ""

            Else
              If drInit.Length > 0 Then
                blnMustInitializeColumn = True
              End If

            End If
          Next
        End If
      End With

      ' Same check for the subtransaction ticks; once any row of either grid sets the rebuild flag
      ' it stays True.
      With dgvSubTranx
        If .Rows.Count > 0 Then
          For i = 0 To .Rows.Count - 1
            Dim drInit() As DataRow = dtblNotesCell.Select("Fin_Notes_SubTranx_Code = '" & .Rows(i).Cells("Fin_Notes_SubTranx_Code").Value & "'")

            If .Rows(i).Cells("Select").Value = True Then
              If drInit.Length = 0 Then
                blnMustInitializeColumn = True
              End If

              sSubTranx = sSubTranx & "," & .Rows(i).Cells("Fin_Notes_SubTranx_Code").Value

            Else
              If drInit.Length > 0 Then
                blnMustInitializeColumn = True
              End If

            End If
          Next
        End If
      End With

      ' The rebuild runs on a tick mismatch or when the caller passes blnMustInitializeCriteria as
      ' True; otherwise only the header text at the end is refreshed.
      If blnMustInitializeColumn Or blnMustInitializeCriteria Then
        If dtblNotesCell.Rows.Count > 0 Then
          ' DataTable.Select skips rows already marked Deleted, so each later filter sees only
          ' rows still current; Delete marks loaded rows as Deleted but removes newly added rows
          ' outright.
          Dim drCategory() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code NOT IN (" & sSubCat & ")")

          If drCategory.Length > 0 Then
            For j As Integer = drCategory.Length - 1 To 0 Step -1
              drCategory(j).Delete()
            Next
          End If

        End If

        If dtblNotesCell.Rows.Count > 0 Then
          Dim drSubTranx() As DataRow = dtblNotesCell.Select("Fin_Notes_SubTranx_Code NOT IN (" & sSubTranx & ")")

          If drSubTranx.Length > 0 Then
            For j As Integer = drSubTranx.Length - 1 To 0 Step -1
              drSubTranx(j).Delete()
            Next
          End If

        End If

        If dtblRowOption.Rows.Count > 0 Then
          Dim drRowOption() As DataRow = dtblRowOption.Select("Fin_Notes_SubTranx_Code NOT IN (" & sSubTranx & ")")

          If drRowOption.Length > 0 Then
            For j As Integer = drRowOption.Length - 1 To 0 Step -1
              drRowOption(j).Delete()
            Next
          End If

        End If

        If dtblExtra.Rows.Count > 0 Then
          Dim drExtra() As DataRow = dtblExtra.Select("Fin_Notes_SubCategory_Code NOT IN (" & sSubCat & ")")

          If drExtra.Length > 0 Then
            For j As Integer = drExtra.Length - 1 To 0 Step -1
              drExtra(j).Delete()
            Next
          End If

        End If

        If dtblExtra.Rows.Count > 0 Then
          Dim drExtra() As DataRow = dtblExtra.Select("Fin_Notes_SubTranx_Code NOT IN (" & sSubTranx & ")")

          If drExtra.Length > 0 Then
            For j As Integer = drExtra.Length - 1 To 0 Step -1
              drExtra(j).Delete()
            Next
          End If

        End If

        ' dtblExtraOther is pruned on four keys: its subcategory and subtransaction codes, and
        ' also its other column and row codes, checked against the subcategory and subtransaction
        ' lists respectively.
        If dtblExtraOther.Rows.Count > 0 Then
          Dim drExtra() As DataRow = dtblExtraOther.Select("Fin_Notes_SubCategory_Code NOT IN (" & sSubCat & ")")

          If drExtra.Length > 0 Then
            For j As Integer = drExtra.Length - 1 To 0 Step -1
              drExtra(j).Delete()
            Next
          End If

        End If

        If dtblExtraOther.Rows.Count > 0 Then
          Dim drExtra() As DataRow = dtblExtraOther.Select("Fin_Notes_SubTranx_Code NOT IN (" & sSubTranx & ")")

          If drExtra.Length > 0 Then
            For j As Integer = drExtra.Length - 1 To 0 Step -1
              drExtra(j).Delete()
            Next
          End If

        End If

        If dtblExtraOther.Rows.Count > 0 Then
          Dim drExtra() As DataRow = dtblExtraOther.Select("Fin_Other_ColumnCode NOT IN (" & sSubCat & ")")

          If drExtra.Length > 0 Then
            For j As Integer = drExtra.Length - 1 To 0 Step -1
              drExtra(j).Delete()
            Next
          End If

        End If

        If dtblExtraOther.Rows.Count > 0 Then
          Dim drExtra() As DataRow = dtblExtraOther.Select("Fin_Other_RowCode NOT IN (" & sSubTranx & ")")

          If drExtra.Length > 0 Then
            For j As Integer = drExtra.Length - 1 To 0 Step -1
              drExtra(j).Delete()
            Next
          End If

        End If


        ' dgFormula is reset before the columns and rows for the current selection are added; the
        ' code below treats rows 0 to 5 as header rows and writes to them by index.
        gf_InitializeForm(dgFormula)

        '****************************************************
        '          1.  BUILD DATAGRIDVIEW HEADER
        ' ***************************************************
        sSQL = "SELECT Fin_Notes_SubCategory_Code, A.Code, A.Description " & _
                     "FROM M_Notes_SubCategory A WITH (NOLOCK) " & _
                     "INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
                     "     A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code " & _
                     "     INNER JOIN M_Notes_CategoryType C WITH (NOLOCK) ON B.Fin_Notes_CategoryType_Code = C.Fin_Notes_CategoryType_Code " & _
                     "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND Fin_Notes_SubCategory_Code IN (" & sSubCat & ") "

        ' Columns are added in category type, main category, then subcategory code order, which
        ' sets their left-to-right order in the grid.
        sSQL = sSQL & "ORDER BY C.Code, B.Code, A.Code"

        dtsResult = clsConnection.gf_ExecuteDataset(sSQL)

        With dtsResult
          If .Tables.Count > 0 Then
            Dim dtbl As DataTable = .Tables(0)

            If dtbl.Rows.Count > 0 Then
              For i = 0 To dtbl.Rows.Count - 1
                Dim sColHead As String = ""
                ' Each column is named "col" plus the subcategory key; the cell-filling loop later
                ' finds columns by that same name.
                Dim sName As String = "col" & dtbl.Rows(i)("Fin_Notes_SubCategory_Code")

                'to change custom column header name
                If dgFormula.Columns.Count - 1 = 5 Then 'to check current column length is till codes are inserted
                  pclsWNTATemplateSetup.splitLastColumnNameString(dgFormula.Columns(1).HeaderText, sColHead) 'this is replace column which is not latest column
                Else
                  pclsWNTATemplateSetup.splitLastColumnNameString(dgFormula.Columns(dgFormula.Columns.Count - 1).HeaderText, sColHead) 'original for last column insert new
                End If

                Dim colParameterID As New FMerge_DataGridViewEntry.DropDownColumn
                colParameterID.HeaderText = sColHead
                colParameterID.Name = sName
                colParameterID.Tag = "ParameterID"
                ' The display position is taken from the count before the add; with 10 columns
                ' already present, the new column is shown at position 6, ahead of the trailing
                ' columns.
                colParameterID.DisplayIndex = dgFormula.Columns.Count - 1 - 3
                dgFormula.Columns.Add(colParameterID)

                If dgFormula.Rows.Count > 0 Then
                  ' Of the six header rows, row 4 shows the subcategory description in bold on
                  ' silver, the others are beige, and every header cell of the new column is
                  ' locked.
                  For k As Integer = 0 To 5
                    If k = 4 Then
                      dgFormula.Rows(k).Cells(sName).Style.BackColor = Color.Silver
                      dgFormula.Rows(k).Cells(sName).Value = IsDBStrNull(dtbl.Rows(i)("Description"))
                      dgFormula.Rows(k).Cells(sName).Style.ForeColor = Color.Black
                      dgFormula.Rows(k).Cells(sName).Style.Font = New Font("Tahoma", 9, FontStyle.Bold)
                      dgFormula.Rows(k).Cells(sName).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    Else
                      dgFormula.Rows(k).Cells(sName).Style.BackColor = Color.Beige
                    End If

                    dgFormula.Rows(k).Cells(sName).ReadOnly = True
                  Next
                End If

              Next

              ' After all columns are added, the Edit button is disabled and the whole row locked
              ' for rows 0 to 5; this runs only when the subcategory query returned rows.
              For i = 0 To 5
                Dim dgcEditLeft As FMerge_DataGridViewEntry.DataGridViewDisableButtonCell = dgFormula.Item("Edit", i)
                dgcEditLeft.Enabled = False
                dgFormula.Rows(i).ReadOnly = True
              Next
            End If

            dtbl = Nothing
          End If
        End With

        '****************************************************
        '              2. BUILD VALIDATION
        ' ***************************************************
        sSQL = "SELECT Fin_Notes_SubTranx_Code, A.Code, A.Description, C.Fin_Notes_Section_Code, " & _
               "       ROW_NUMBER() OVER (PARTITION BY C.Code, B.Code, C.Code ORDER BY C.Code, B.Code, A.Code ASC) AS Row " & _
               "FROM M_Notes_SubTranx A WITH (NOLOCK) " & _
               "INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
               "     A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code " & _
               "     INNER JOIN M_Notes_Section C WITH (NOLOCK) ON B.Fin_Notes_Section_Code = C.Fin_Notes_Section_Code " & _
               "WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND Fin_Notes_SubTranx_Code IN (" & sSubTranx & ") " & _
               "ORDER BY C.Code, B.Code, A.Code"

        dtsResult = clsConnection.gf_ExecuteDataset(sSQL)

        With dtsResult
          If .Tables.Count > 0 Then
            Dim dtbl As DataTable = .Tables(0)

            If dtbl.Rows.Count > 0 Then
              ' Adds one blank row per subtransaction after the six header rows, so result row j
              ' lands in grid row 6 + j; with three subtransactions, grid rows 6, 7 and 8 are
              ' filled.
              dgFormula.Rows.Add(dtbl.Rows.Count)
              For j As Integer = 0 To dtbl.Rows.Count - 1
                dgFormula.Rows(6 + j).Cells("RangeType").Value = IsDBStrNull(dtbl.Rows(j)("Description"))
                dgFormula.Rows(6 + j).Cells("RangeType").ReadOnly = True
                dgFormula.Rows(6 + j).Cells("RangeType").Style.ForeColor = Color.Black

                ' The subtransaction key written here is what the cell-filling loop below matches
                ' rows on.
                dgFormula.Rows(6 + j).Cells("Fin_Notes_SubTranx_Code").Value = IsDBStrNull(dtbl.Rows(j)("Fin_Notes_SubTranx_Code"))
                dgFormula.Rows(6 + j).Cells("SubTranxCode").Value = IsDBStrNull(dtbl.Rows(j)("Code"))
                dgFormula.Rows(6 + j).Cells("Fin_Notes_Section_Code").Value = IsDBStrNull(dtbl.Rows(j)("Fin_Notes_Section_Code"))
              Next
            End If

            dtbl = Nothing
          End If
        End With

        With dtblNotesCell
          If .Rows.Count > 0 Then
            For i = 0 To .Rows.Count - 1

              ' Rows.Count still counts rows marked Deleted by the pruning above, and reading
              ' fields of a deleted row throws, so those rows are skipped.
              If .Rows(i).RowState <> DataRowState.Deleted AndAlso dgFormula.Rows.Count > 0 Then
                Dim iColIndex As Integer = 0
                Dim iRowIndex As Integer = 0
                ' The column is found by "col" plus the cell's subcategory key, and the row by its
                ' subtransaction key, searching only from row 6 so header rows are never matched.
                For j As Integer = 0 To dgFormula.Columns.Count - 1
                  If dgFormula.Columns(j).Name = "col" & .Rows(i).Item("Fin_Notes_SubCategory_Code") Then
                    iColIndex = j
                    Exit For
                  End If
                Next
                For j As Integer = 6 To dgFormula.Rows.Count - 1
                  If dgFormula.Rows(j).Cells("Fin_Notes_SubTranx_Code").Value = .Rows(i).Item("Fin_Notes_SubTranx_Code") Then
                    iRowIndex = j
                    Exit For
                  End If
                Next
                ' The grid shows the description text while the cell Tag keeps the raw Row_Values;
                ' blue text marks cells filled from stored data.
                dgFormula.Rows(iRowIndex).Cells(iColIndex).Value = .Rows(i).Item("Row_ValuesDesc")
                dgFormula.Rows(iRowIndex).Cells(iColIndex).Tag = .Rows(i).Item("Row_Values")
                dgFormula.Rows(iRowIndex).Cells(iColIndex).Style.ForeColor = Color.RoyalBlue
              End If

            Next
          End If
        End With


        ' The cross join yields every pair of a selected subcategory and a selected
        ' subtransaction; two subcategories and three subtransactions give six rows, ordered by
        ' subcategory code then subtransaction code.
        sSQL = "SELECT Fin_Notes_SubCategory_Code, SubCatCode, SubCat, Fin_Notes_MainCategory_Code, Fin_Notes_CategoryType_Code, " & _
               "       Fin_Notes_SubTranx_Code, SubTranxCode, SubTranx, Fin_Notes_MainTranx_Code, Fin_Notes_Section_Code " & _
               "FROM  " & _
               "   (SELECT Fin_Notes_SubCategory_Code, A.Code AS SubCatCode, A.Description AS SubCat, B.Fin_Notes_MainCategory_Code, " & _
               "            B.Fin_Notes_CategoryType_Code " & _
               "     FROM M_Notes_SubCategory A WITH (NOLOCK) " & _
               "INNER JOIN M_Notes_MainCategory B WITH (NOLOCK) ON " & _
               "          A.Fin_Notes_MainCategory_Code = B.Fin_Notes_MainCategory_Code " & _
               "     WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND Fin_Notes_SubCategory_Code IN (" & sSubCat & ")" & _
               ") K " & _
               "     CROSS JOIN " & _
               "     (SELECT Fin_Notes_SubTranx_Code, A.Code AS SubTranxCode, A.Description AS SubTranx, A.Fin_Notes_MainTranx_Code, " & _
               "             Fin_Notes_Section_Code " & _
               "      FROM M_Notes_SubTranx A WITH (NOLOCK) " & _
               "INNER JOIN M_Notes_MainTranx B WITH (NOLOCK) ON " & _
               "           A.Fin_Notes_MainTranx_Code = B.Fin_Notes_MainTranx_Code " & _
               "      WHERE A.GroupCode = '" & Replace(CStr(clsData.GroupId), "'", "''") & "' AND Fin_Notes_SubTranx_Code IN (" & sSubTranx & ")" & _
               ") L " & _
               "ORDER BY SubCatCode, SubTranxCode"

        dtsResult = clsConnection.gf_NewExecuteDataset(sSQL)

        With dtsResult
          If .Tables.Count > 0 Then
            Dim dtbl As DataTable = .Tables(0)

            If dtbl.Rows.Count > 0 Then
              For i = 0 To dtbl.Rows.Count - 1
                Dim drExtra() As DataRow = dtblNotesCell.Select("Fin_Notes_SubCategory_Code='" & dtbl.Rows(i)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                        "Fin_Notes_SubTranx_Code='" & dtbl.Rows(i)("Fin_Notes_SubTranx_Code") & "'")

                ' Only pairs with no current cell row get a new one, with empty Row_Values and
                ' Row_ValuesDesc, so values that survived the pruning are not overwritten.
                If drExtra.Length = 0 Then
                  Dim drSource As DataRow = dtblNotesCell.NewRow
                  drSource("Fin_Notes_SubCategory_Code") = dtbl.Rows(i)("Fin_Notes_SubCategory_Code")
                  drSource("SubCatCode") = dtbl.Rows(i)("SubCatCode")
                  drSource("SubCat") = dtbl.Rows(i)("SubCat")
                  drSource("Fin_Notes_MainCategory_Code") = dtbl.Rows(i)("Fin_Notes_MainCategory_Code")
                  drSource("Fin_Notes_CategoryType_Code") = dtbl.Rows(i)("Fin_Notes_CategoryType_Code")
                  drSource("Fin_Notes_SubTranx_Code") = dtbl.Rows(i)("Fin_Notes_SubTranx_Code")
                  drSource("SubTranxCode") = dtbl.Rows(i)("SubTranxCode")
                  drSource("SubTranx") = dtbl.Rows(i)("SubTranx")
                  drSource("Fin_Notes_MainTranx_Code") = dtbl.Rows(i)("Fin_Notes_MainTranx_Code")
                  drSource("Fin_Notes_Section_Code") = dtbl.Rows(i)("Fin_Notes_Section_Code")
                  drSource("Row_Values") = ""
                  drSource("Row_ValuesDesc") = ""
                  dtblNotesCell.Rows.Add(drSource)
                End If
              Next

            End If

            dtbl = Nothing
          End If
        End With

        ' Cleared through ByRef so the caller does not force another rebuild on the next call
        ' unless it sets the flag again.
        blnMustInitializeCriteria = False
      End If

      With dgFormula
        If .Rows.Count > 0 Then
          ' Row 0's RangeType text is set on every call, including calls where no rebuild
          ' happened.
          .Rows(0).Cells("RangeType").Value = sHeader
        End If
      End With

      Return False
    Catch ex As Exception
      ' Errors go to the shared error handler and the method still returns False, leaving the
      ' tables and grid with whatever changes were made before the failure.
      gclsError.gf_ErrorHandler(ex, True)
      Return False
    End Try
  End Function

#End Region

#End Region

End Class
