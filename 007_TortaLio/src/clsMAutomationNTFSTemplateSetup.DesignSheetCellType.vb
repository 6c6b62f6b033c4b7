' Validates the cell-type setup read from an imported notes design worksheet, as two more members
' of the partial class clsMAutomationNTFSTemplateSetup. Each function takes setup tables (notes
' cells, sub-categories, sub-transactions, row options) and the worksheet as the first table of
' lExcelDataset, then checks one family of rules. For each breach it finds the worksheet row by
' matching a description in column 0 and passes the column name, row index, worksheet name, a code
' and a message to ps_ImportNTFSExcelValidation, which records it in tblErrorLog. Neither function
' stops at the first breach: every offending item is logged and the result becomes False. True
' means no breach and no exception. Both rely on the caller's iRowCheckIndex to bound the rows
' searched and on iColumnCheckIndex to place error columns relative to it.
Imports System.Xml.XPath
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports DrateTix
Imports System.Reflection.MethodBase
Imports GraphFramework
Imports MelbeTor
Imports ValsaNo



Partial Public Class clsMAutomationNTFSTemplateSetup

  Inherits FMergeBusiness.clsData

#Region "Declaration"

#Region "gf_ValidatedImportDesignExcelCellType - Function to validate Cell Type - Def no. X027-01-22"
  ''' <summary>
  ''' Flags mixed cell types within a main category / main transaction group. Groups are built from
  ''' the main codes found on Values2 or Values4 cells, and if a group holds more than one distinct
  ''' non-text type, every cell in that group is logged with code 13. Example: a group with one
  ''' Values2 cell and one Values1 cell has two distinct types, so both cells are reported. A group
  ''' holding only Values2 cells passes.
  ''' </summary>
  Private Function gf_ValidatedImportDesignExcelCellType(ByRef dtblSubCategory As DataTable _
                                                         , ByRef dtblNotesCell As DataTable _
                                                         , ByRef dtblSubTranx As DataTable _
                                                         , ByRef lExcelDataset As DataSet _
                                                         , ByRef iRowCheckIndex As Integer _
                                                         , ByRef iColumnCheckIndex As Integer _
                                                         , ByRef tblErrorLog As DataTable _
                                                         , ByRef sOriWsName As String) As Boolean

    Try
      ' Starts True. Any logged breach or caught exception turns it False, but checking still runs
      ' over all remaining groups and cells.
      gf_ValidatedImportDesignExcelCellType = True

      Dim iSubcatCtr As Integer

      If dtblNotesCell.Rows.Count > 0 Then
        ' Only cells typed Values2 or Values4 seed the check. If none exist, nothing below runs
        ' and the function returns True without reading the worksheet.
        Dim darrCellValues24 As DataRow() = dtblNotesCell.Select("Row_Values IN ('Values2', 'Values4')", "Fin_Notes_SubCategory_Code, Fin_Notes_SubTranx_Code")

        If darrCellValues24.Length > 0 Then
          ' dtblCell24 keeps just the four codes of the seed cells so that their distinct main
          ' codes can be taken below.
          Dim dtblCell24 As New DataTable
          With dtblCell24
            .TableName = "Cell"
            .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
            .Columns.Add("Fin_Notes_MainCategory_Code", GetType(System.String))
            .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
            .Columns.Add("Fin_Notes_MainTranx_Code", GetType(System.String))
          End With

          Dim drowCell24 As DataRow

          For iSubcatCtr = 0 To darrCellValues24.Length - 1
            drowCell24 = dtblCell24.NewRow
            drowCell24("Fin_Notes_SubCategory_Code") = darrCellValues24(iSubcatCtr)("Fin_Notes_SubCategory_Code")
            drowCell24("Fin_Notes_MainCategory_Code") = darrCellValues24(iSubcatCtr)("Fin_Notes_MainCategory_Code")
            drowCell24("Fin_Notes_SubTranx_Code") = darrCellValues24(iSubcatCtr)("Fin_Notes_SubTranx_Code")
            drowCell24("Fin_Notes_MainTranx_Code") = darrCellValues24(iSubcatCtr)("Fin_Notes_MainTranx_Code")

            dtblCell24.Rows.Add(drowCell24)
          Next

          If dtblCell24.Rows.Count > 0 Then
            Dim dtblCell24Rows As New DataTable
            With dtblCell24Rows
              .TableName = "Cell"
              .Columns.Add("Fin_Notes_SubCategory_Code", GetType(System.String))
              .Columns.Add("Fin_Notes_MainCategory_Code", GetType(System.String))
              .Columns.Add("Fin_Notes_SubTranx_Code", GetType(System.String))
              .Columns.Add("Fin_Notes_MainTranx_Code", GetType(System.String))
              .Columns.Add("Row_Values", GetType(System.String))
            End With

            Dim dtblDistinctMainCatCode As New DataTable
            ' Distinct main category codes and distinct main transaction codes are taken
            ' separately, and the nested loops pair each one with each other. A pair can therefore
            ' be examined even if no single seed cell carries both codes. Such a pair only yields
            ' rows if dtblNotesCell has cells with both codes.
            dtblDistinctMainCatCode = dtblCell24.DefaultView.ToTable(True, "Fin_Notes_MainCategory_Code")
            Dim dtblDistinctMainTranxCode As New DataTable
            dtblDistinctMainTranxCode = dtblCell24.DefaultView.ToTable(True, "Fin_Notes_MainTranx_Code")

            Dim iMainCatCtr As Integer
            Dim iMainTranxCtr As Integer

            For iMainCatCtr = 0 To dtblDistinctMainCatCode.Rows.Count - 1
              For iMainTranxCtr = 0 To dtblDistinctMainTranxCode.Rows.Count - 1
                ' Pulls every notes cell of the pair whatever its type, so cells of other types
                ' that share the seed cells' main codes are collected as well.
                Dim darrCellValues24Rows As DataRow() = dtblNotesCell.Select("Fin_Notes_MainCategory_Code='" & dtblDistinctMainCatCode.Rows(iMainCatCtr)("Fin_Notes_MainCategory_Code") & "' AND " & _
                                                                          "Fin_Notes_MainTranx_Code='" & dtblDistinctMainTranxCode.Rows(iMainTranxCtr)("Fin_Notes_MainTranx_Code") & "'")

                If darrCellValues24Rows.Length > 0 Then
                  Dim drowCell24Rows As DataRow

                  For iSubcatCtr = 0 To darrCellValues24Rows.Length - 1
                    ' Blank, Text and HiddenText cells are skipped, so they never count as a
                    ' conflicting type.
                    If clsExtended.IsDBStrNull(darrCellValues24Rows(iSubcatCtr)("Row_Values")) <> "" Then
                      If darrCellValues24Rows(iSubcatCtr)("Row_Values") <> "Text" Then
                        If darrCellValues24Rows(iSubcatCtr)("Row_Values") <> "HiddenText" Then
                          drowCell24Rows = dtblCell24Rows.NewRow
                          drowCell24Rows("Fin_Notes_SubCategory_Code") = darrCellValues24Rows(iSubcatCtr)("Fin_Notes_SubCategory_Code")
                          drowCell24Rows("Fin_Notes_MainCategory_Code") = darrCellValues24Rows(iSubcatCtr)("Fin_Notes_MainCategory_Code")
                          drowCell24Rows("Fin_Notes_SubTranx_Code") = darrCellValues24Rows(iSubcatCtr)("Fin_Notes_SubTranx_Code")
                          drowCell24Rows("Fin_Notes_MainTranx_Code") = darrCellValues24Rows(iSubcatCtr)("Fin_Notes_MainTranx_Code")
                          drowCell24Rows("Row_Values") = darrCellValues24Rows(iSubcatCtr)("Row_Values")

                          dtblCell24Rows.Rows.Add(drowCell24Rows)
                        End If
                      End If
                    End If
                  Next
                End If
              Next
            Next

            ' Regrouping dtblCell24Rows by its own distinct codes gives the same groups as the
            ' first pass, now holding only typed cells with their Row_Values.
            If dtblCell24Rows.Rows.Count > 0 Then
              Dim dtblDistinctMCatCode As New DataTable
              dtblDistinctMCatCode = dtblCell24Rows.DefaultView.ToTable(True, "Fin_Notes_MainCategory_Code")
              Dim dtblDistinctMTranxCode As New DataTable
              dtblDistinctMTranxCode = dtblCell24Rows.DefaultView.ToTable(True, "Fin_Notes_MainTranx_Code")

              Dim iMainCatCnt As Integer
              Dim iMainTranxCnt As Integer

              For iMainCatCnt = 0 To dtblDistinctMCatCode.Rows.Count - 1
                For iMainTranxCnt = 0 To dtblDistinctMTranxCode.Rows.Count - 1
                  Dim darrDistinctCell24 As DataRow() = dtblCell24Rows.Select("Fin_Notes_MainCategory_Code='" & dtblDistinctMCatCode.Rows(iMainCatCnt)("Fin_Notes_MainCategory_Code") & "' AND " & _
                                                                      "Fin_Notes_MainTranx_Code='" & dtblDistinctMTranxCode.Rows(iMainTranxCnt)("Fin_Notes_MainTranx_Code") & "'")

                  If darrDistinctCell24.Length > 0 Then
                    ' dtblSubTranx24 collects the group's distinct Row_Values. The Select before
                    ' each insert skips a type that is already present.
                    Dim dtblSubTranx24 As New DataTable

                    dtblSubTranx24.Columns.Add("Row_Values", GetType(System.String))

                    Dim drowSubTranx24 As DataRow

                    Dim iRowCtr As Integer

                    For iRowCtr = 0 To darrDistinctCell24.Length - 1
                      Dim darrCompareValues24 As DataRow() = dtblSubTranx24.Select("Row_Values = '" & darrDistinctCell24(iRowCtr)("Row_Values") & "'")

                      If darrCompareValues24.Length = 0 Then
                        drowSubTranx24 = dtblSubTranx24.NewRow
                        drowSubTranx24("Row_Values") = darrDistinctCell24(iRowCtr)("Row_Values")
                        dtblSubTranx24.Rows.Add(drowSubTranx24)
                      End If
                    Next

                    ' More than one distinct type in the group is the breach. When it occurs,
                    ' every cell of the group is reported, not only the one with the differing
                    ' type.
                    If dtblSubTranx24.Rows.Count > 1 Then
                      Dim iExcelCol As Integer
                      Dim iExcelRow As Integer
                      Dim iErrCol As Integer = 0
                      Dim sSCCode As String = "" 'Row 5
                      Dim sExcelColName As String = ""
                      Dim j As Integer = 0
                      Dim k As Integer

                      ' searching column shift
                      For k = 0 To darrDistinctCell24.Length - 1
                        Dim sSTCode As String = "" 'Row 5.2

                        ' The descriptions of the cell's sub-category and sub-transaction are the
                        ' labels used to locate it on the sheet. The sub-category label is read
                        ' from row index 4 (sheet row 5), and the sub-transaction label from
                        ' column 0.
                        Dim darrSCCode As DataRow() = dtblSubCategory.Select("Fin_Notes_SubCategory_Code='" & darrDistinctCell24(k)("Fin_Notes_SubCategory_Code") & "'")
                        If darrSCCode.Length > 0 Then
                          sSCCode = darrSCCode(0)("Description")
                        End If

                        Dim darrSTCode As DataRow() = dtblSubTranx.Select("Fin_Notes_SubTranx_Code='" & darrDistinctCell24(k)("Fin_Notes_SubTranx_Code") & "'")

                        If darrSTCode.Length > 0 Then
                          sSTCode = darrSTCode(0)("Description")
                        End If

                        With lExcelDataset
                          If .Tables.Count > 0 Then
                            Dim dtblMain As DataTable
                            dtblMain = lExcelDataset.Tables(0)
                            If dtblMain.Rows.Count > 0 Then
                              ' search for correct column shift
                              For iExcelCol = 1 To iColumnCheckIndex - 5
                                If Trim(clsExtended.IsDBStrNull(dtblMain.Rows(4)(iExcelCol))) = sSCCode Then
                                  iErrCol = iExcelCol
                                  Exit For
                                End If
                              Next
                              ' iErrCol starts at 0 and changes only on a match, so the column
                              ' name logged is whatever iErrCol holds after the search.
                              sExcelColName = dtblMain.Columns(iErrCol).ColumnName

                              ' Rows from index 6 to iRowCheckIndex inclusive are searched for the
                              ' sub-transaction label. The row found, j, is both the row passed to
                              ' the error log and the row whose cell text is quoted in the
                              ' message.
                              For iExcelRow = 6 To iRowCheckIndex
                                If Trim(clsExtended.IsDBStrNull(dtblMain.Rows(iExcelRow)(0))) = sSTCode Then
                                  j = iExcelRow
                                  Exit For
                                End If
                              Next

                              Dim sErrMsg As String = ""

                              ' The wording depends on the type of the first notes cell with this
                              ' sub-category and sub-transaction. Values2, Values4 and any other
                              ' type each list a different set of types they clash with.
                              Dim darrCheckCell24 As DataRow() = dtblNotesCell.Select("Fin_Notes_SubCategory_Code = '" & darrDistinctCell24(k)("Fin_Notes_SubCategory_Code") & "' AND " & _
                                                                                      "Fin_Notes_SubTranx_Code = '" & darrDistinctCell24(k)("Fin_Notes_SubTranx_Code") & "'")

                              If darrCheckCell24.Length > 0 Then
                                If darrCheckCell24(0)("Row_Values") = "Values2" Then
                                  sErrMsg = "You are not allowed to select " & Trim(clsExtended.IsDBStrNull(dtblMain.Rows(j)(iErrCol))) & " because other sub category and sub transaction consists of " & _
                                            "User Input/User Input - Min/account link/forex/total"
                                ElseIf darrCheckCell24(0)("Row_Values") = "Values4" Then
                                  sErrMsg = "You are not allowed to select " & Trim(clsExtended.IsDBStrNull(dtblMain.Rows(j)(iErrCol))) & " because other sub category and sub transaction consists of " & _
                                            "User Input/User Input - Max/account link/forex/total"
                                Else
                                  sErrMsg = "You are not allowed to select " & Trim(clsExtended.IsDBStrNull(dtblMain.Rows(j)(iErrCol))) & " because other sub category and sub transaction consists of " & _
                                            "User Input - Max/User Input - Min"
                                End If
                              End If

                              ' Logs the breach under worksheet sOriWsName with code 13 at the
                              ' located column and row. The loop then moves on to the next cell of
                              ' the group.
                              ps_ImportNTFSExcelValidation(tblErrorLog, sExcelColName, j, sOriWsName, 13, sErrMsg)

                              'Invalid Cell 24 combination error
                              gf_ValidatedImportDesignExcelCellType = False
                            End If
                          End If
                        End With

                      Next
                    End If
                  End If
                Next
              Next
            End If
          End If
        End If
      End If

    Catch ex As Exception
      ' Any exception, whether from a Select filter or from a row or column index outside the
      ' sheet table, is handed to gf_ErrorHandler with False, and the function reports failure.
      gclsError.gf_ErrorHandler(ex, False)
      gf_ValidatedImportDesignExcelCellType = False
    End Try

  End Function
#End Region

#Region "gf_ValidatedImportDesignExcelExtended - Function to validate a combination of different setup - Def no. X027-01-22"
  ''' <summary>
  ''' Runs two independent checks. First, a sub-transaction having a Forex1, Forex2, Values1 or
  ''' Values3 cell must have a non-empty rate option; otherwise InvRowRateOption is logged. Second,
  ''' a row option with VisibleTag 2 must not be paired with any Values1 to Values4 cell; otherwise
  ''' ErrHiddenBlankRow is logged. Both use code 6 and turn the result False without stopping.
  ''' </summary>
  Private Function gf_ValidatedImportDesignExcelExtended(ByRef dtblSubTranx As DataTable _
                                                         , ByRef dtblNotesCell As DataTable _
                                                         , ByRef dtblRowOption As DataTable _
                                                         , ByRef lExcelDataset As DataSet _
                                                         , ByRef iRowCheckIndex As Integer _
                                                         , ByRef iColumnCheckIndex As Integer _
                                                         , ByRef tblErrorLog As DataTable _
                                                         , ByRef sOriWsName As String) As Boolean
    Dim iSubtranxCtr As Integer
    Dim iSubCnt As Integer
    Dim blnUserInput As Boolean

    Try
      gf_ValidatedImportDesignExcelExtended = True

      ' The rate-option check needs both sub-transactions and notes cells. Without them it is
      ' skipped, and only the VisibleTag check below runs.
      If dtblSubTranx.Rows.Count > 0 Then
        If dtblNotesCell.Rows.Count > 0 Then

          For iSubtranxCtr = 0 To dtblSubTranx.Rows.Count - 1
            ' Reset for each sub-transaction so that one item's user-input cell does not carry
            ' over to the next.
            blnUserInput = False

            Dim darrSubTranxCode As DataRow() = dtblNotesCell.Select("Fin_Notes_SubTranx_Code = '" & dtblSubTranx.Rows(iSubtranxCtr)("Fin_Notes_SubTranx_Code") & "'", "SubCatCode")
            If darrSubTranxCode.Length > 0 Then
              For iSubCnt = 0 To darrSubTranxCode.Length - 1
                ' A single qualifying cell is enough, and the loop exits at the first one found.
                If darrSubTranxCode(iSubCnt)("Row_Values") = "Forex1" Or darrSubTranxCode(iSubCnt)("Row_Values") = "Forex2" Or _
                  darrSubTranxCode(iSubCnt)("Row_Values") = "Values1" Or darrSubTranxCode(iSubCnt)("Row_Values") = "Values3" Then

                  blnUserInput = True
                  Exit For
                End If
              Next
            End If

            If blnUserInput = True Then
              Dim darrRowOptionCode As DataRow() = dtblRowOption.Select("Fin_Notes_SubTranx_Code='" & dtblSubTranx.Rows(iSubtranxCtr)("Fin_Notes_SubTranx_Code") & "'")
              ' Only the first row option of the sub-transaction is examined. A sub-transaction
              ' with no row option is not reported by this check.
              If darrRowOptionCode.Length > 0 Then
                If darrRowOptionCode(0)("RateOption") = "" Then

                  Dim iExcelRow As Integer = 0

                  With lExcelDataset
                    If .Tables.Count > 0 Then
                      Dim dtblMain As DataTable
                      dtblMain = lExcelDataset.Tables(0)
                      If dtblMain.Rows.Count > 0 Then
                        ' Finds the sheet row by the sub-transaction description in column 0,
                        ' searching rows 6 through iRowCheckIndex. iExcelRow keeps 0 when nothing
                        ' matches.
                        For iSubCnt = 6 To iRowCheckIndex
                          If Trim(clsExtended.IsDBStrNull(dtblMain.Rows(iSubCnt)(0))) = dtblSubTranx.Rows(iSubtranxCtr)("Description") Then
                            iExcelRow = iSubCnt
                            Exit For
                          End If
                        Next

                        Dim sExcelColName As String = ""
                        ' The rate-option error is placed two columns before iColumnCheckIndex.
                        ' With iColumnCheckIndex 20, for example, the column used is index 18.
                        sExcelColName = dtblMain.Columns(iColumnCheckIndex - 2).ColumnName
                        'Call funcion to show error
                        ps_ImportNTFSExcelValidation(tblErrorLog, sExcelColName, iExcelRow, sOriWsName, 6, "InvRowRateOption")
                        'Error row rate is blank
                        gf_ValidatedImportDesignExcelExtended = False
                      End If
                    End If
                  End With
                End If
              End If
            End If
          Next
        End If
      End If

      If dtblRowOption.Rows.Count > 0 Then
        ' Second check: row options whose VisibleTag equals the string '2'. It runs even when the
        ' first check was skipped.
        Dim darrVisibleTag2 As DataRow() = dtblRowOption.Select("VisibleTag = '2'")

        If darrVisibleTag2.Length > 0 Then
          For iSubtranxCtr = 0 To darrVisibleTag2.Length - 1
            ' Any Values1 to Values4 cell on the hidden sub-transaction is the breach. Other
            ' types, such as Forex1 or Text, do not trigger it.
            Dim darrCheckCellValue As DataRow() = dtblNotesCell.Select("Fin_Notes_SubTranx_Code = '" & darrVisibleTag2(iSubtranxCtr)("Fin_Notes_SubTranx_Code") & "' AND " & _
                                                                    "Row_Values IN ('Values1', 'Values2', 'Values3', 'Values4')")

            If darrCheckCellValue.Length > 0 Then
              Dim sSubTranxDesc As String = ""

              ' The description is used to find the sheet row. If the code has no sub-transaction
              ' row, the description stays as initialised and iExcelRow is 0 unless a column-0
              ' cell matches it.
              Dim darrSubTranx As DataRow() = dtblSubTranx.Select("Fin_Notes_SubTranx_Code='" & darrVisibleTag2(iSubtranxCtr)("Fin_Notes_SubTranx_Code") & "'")

              If darrSubTranx.Length > 0 Then
                sSubTranxDesc = darrSubTranx(0)("Description")
              End If

              Dim iExcelRow As Integer = 0

              With lExcelDataset
                If .Tables.Count > 0 Then
                  Dim dtblMain As DataTable
                  dtblMain = lExcelDataset.Tables(0)
                  If dtblMain.Rows.Count > 0 Then
                    For iSubCnt = 6 To iRowCheckIndex
                      If Trim(clsExtended.IsDBStrNull(dtblMain.Rows(iSubCnt)(0))) = sSubTranxDesc Then
                        iExcelRow = iSubCnt
                        Exit For
                      End If
                    Next

                    Dim sExcelColName As String = ""
                    ' The hidden-row error is placed one column before iColumnCheckIndex, next to
                    ' the column used for the rate-option error.
                    sExcelColName = dtblMain.Columns(iColumnCheckIndex - 1).ColumnName
                    'Call funcion to show error

                    ps_ImportNTFSExcelValidation(tblErrorLog, sExcelColName, iExcelRow, sOriWsName, 6, "ErrHiddenBlankRow")
                    'Item with Hidden setup must not be set with following cell type in Row 6 (Values1, Values2, Values3, Values4)
                    gf_ValidatedImportDesignExcelExtended = False
                  End If
                End If
              End With
            End If
          Next
        End If
      End If


    Catch ex As Exception
      ' Any exception is passed to gf_ErrorHandler with False and the function returns False, even
      ' if no breach had been logged yet.
      gclsError.gf_ErrorHandler(ex, False)
      gf_ValidatedImportDesignExcelExtended = False
    End Try

  End Function
#End Region

#End Region

End Class
