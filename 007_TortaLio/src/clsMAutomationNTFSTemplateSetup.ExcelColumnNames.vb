' Checks the header captions of the first table in an imported Excel DataSet against fixed
' expected texts and renames each matching column to a short internal name, so later code can
' address the columns by name. Small block checks each test one or two columns at a position the
' caller gives. Each layout check (account, dynamic forex, column forex, dynamic total, row total,
' column total, user input, min max) runs the shared first-four-column check and then the block
' checks at that layout's fixed positions. A result of True means every checked caption matched,
' and any mismatch or exception gives False. Renaming changes the caller's DataSet column by
' column, so a False result can leave the table partly renamed.
Imports Microsoft.Office
Imports Microsoft.Office.Interop
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Excel = Microsoft.Office.Interop.Excel
Imports MelbeTor
Imports RalviRel

Partial Public Class clsMAutomationNTFSTemplateSetup
    Inherits clsData

#Region "gf_BuildImportDataTable"
    ''' <summary>
    ''' Because the parameter is ByRef, the caller's variable ends up pointing at a new empty table
    ''' with three string columns, and any table it held before is no longer reachable through it.
    ''' Exceptions are caught and ignored.
    ''' </summary>
    Private Function gf_BuildImportDataTable(ByRef dtblMainTranxValueSetting As DataTable) As Boolean
        Try
            dtblMainTranxValueSetting = New DataTable

            With dtblMainTranxValueSetting
                .Columns.Add("Fin_Notes_MainCategory_Code", GetType(String))
                .Columns.Add("Fin_Notes_MainTranx_Code", GetType(String))
                .Columns.Add("UserInputSetting", GetType(String))
            End With

        Catch ex As Exception

        End Try
    End Function
#End Region

#Region "gf_ValidatExcelTemplateColumnName"
    ''' <summary>
    ''' Checks a two-column header layout, columns 0 and 1, and renames them Code and Description.
    ''' None of the layout checks in this class call it.
    ''' </summary>
    Private Function gf_ValidatExcelTemplateColumnName(ByRef lExcelDataset As DataSet) As Boolean

        ' The result starts as True and is only ever set to False, so every line still runs and
        ' one mismatch is enough to fail. A DataSet with no tables returns True without any check.
        gf_ValidatExcelTemplateColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Caption falls back to ColumnName when no caption was set, so this
                        ' compares the header text the loader produced. ToLower makes the match
                        ' case-insensitive, but spaces are not trimmed, so "NTFS Template Code "
                        ' fails. A column is renamed only when its caption matches.
                        If .Columns(0).Caption.ToString.ToLower <> "ntfs template code" Then gf_ValidatExcelTemplateColumnName = False Else .Columns(0).ColumnName = "Code"
                        If .Columns(1).Caption.ToString.ToLower <> "ntfs template description" Then gf_ValidatExcelTemplateColumnName = False Else .Columns(1).ColumnName = "Description"
                    End With
                End If
            End With

        Catch ex As Exception
            ' A table with fewer than two columns makes Columns(1) throw and ends here with False.
            ' Any rename already done to column 0 stays in place.
            gf_ValidatExcelTemplateColumnName = False
        End Try
    End Function
#End Region

#Region "gf_ValidateExcelFirst4ColumnName"
    ''' <summary>
    ''' Columns 0 to 3 are shared by every layout check below. Each layout calls this first and
    ''' exits as soon as it fails, so the layout-specific columns are then neither checked nor
    ''' renamed.
    ''' </summary>
    Private Function gf_ValidateExcelFirst4ColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelFirst4ColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Each of the four lines runs on its own. If column 0 matches and column 1
                        ' does not, column 0 is still renamed SubCatCode while the result becomes
                        ' False.
                        If .Columns(0).Caption.ToString.ToLower <> "ntfs sub category code" Then gf_ValidateExcelFirst4ColumnName = False Else .Columns(0).ColumnName = "SubCatCode"
                        If .Columns(1).Caption.ToString.ToLower <> "ntfs sub category description" Then gf_ValidateExcelFirst4ColumnName = False Else .Columns(1).ColumnName = "SubCat"

                        If .Columns(2).Caption.ToString.ToLower <> "ntfs sub transaction code" Then gf_ValidateExcelFirst4ColumnName = False Else .Columns(2).ColumnName = "SubTranxCode"
                        If .Columns(3).Caption.ToString.ToLower <> "ntfs sub transaction description" Then gf_ValidateExcelFirst4ColumnName = False Else .Columns(3).ColumnName = "SubTranx"
                    End With
                End If
            End With

        Catch ex As Exception
            ' Reached when the table has fewer than four columns, because indexing a missing
            ' column throws.
            gf_ValidateExcelFirst4ColumnName = False
        End Try
    End Function
#End Region

#Region "gf_ValidateExcelDecimalPlaceColumnName"
    ''' <summary>
    ''' The caller picks the position, and iColIndex is passed ByRef but never changed here. A match
    ''' renames that column ValuesSetting, not a name taken from the caption.
    ''' </summary>
    Private Function gf_ValidateExcelDecimalPlaceColumnName(ByRef lExcelDataset As DataSet, ByRef iColIndex As Integer) As Boolean

        gf_ValidateExcelDecimalPlaceColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' An index past the last column throws, and the Catch turns that into
                        ' False instead of an error for the caller.
                        If .Columns(iColIndex).Caption.ToString.ToLower <> "decimal place" Then gf_ValidateExcelDecimalPlaceColumnName = False Else .Columns(iColIndex).ColumnName = "ValuesSetting"
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelDecimalPlaceColumnName = False
        End Try
    End Function
#End Region

#Region "gf_ValidateExcelNatureColumnName"
    ''' <summary>
    ''' Same single-column pattern as the decimal place check. The caption must lower-case to
    ''' exactly "nature", and the column is renamed Nature.
    ''' </summary>
    Private Function gf_ValidateExcelNatureColumnName(ByRef lExcelDataset As DataSet, ByRef iColIndex As Integer) As Boolean

        gf_ValidateExcelNatureColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(iColIndex).Caption.ToString.ToLower <> "nature" Then gf_ValidateExcelNatureColumnName = False Else .Columns(iColIndex).ColumnName = "Nature"
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelNatureColumnName = False
        End Try
    End Function
#End Region

#Region "gf_ValidateExcelSubCatSourceColumnName"
    ''' <summary>
    ''' Checks a pair of adjacent columns, iColIndex and iColIndex + 1. For example, passing 4
    ''' checks columns 4 and 5 and renames them SourceSubCatCode and SourceSubCat. Callers must
    ''' leave both positions free for this pair.
    ''' </summary>
    Private Function gf_ValidateExcelSubCatSourceColumnName(ByRef lExcelDataset As DataSet, ByRef iColIndex As Integer) As Boolean

        gf_ValidateExcelSubCatSourceColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(iColIndex).Caption.ToString.ToLower <> "ntfs sub category code (source)" Then gf_ValidateExcelSubCatSourceColumnName = False Else .Columns(iColIndex).ColumnName = "SourceSubCatCode"
                        ' If iColIndex is the last column, iColIndex + 1 throws and the result is
                        ' False. The first column of the pair may already have been renamed by
                        ' then.
                        If .Columns(iColIndex + 1).Caption.ToString.ToLower <> "ntfs sub category description (source)" Then gf_ValidateExcelSubCatSourceColumnName = False Else .Columns(iColIndex + 1).ColumnName = "SourceSubCat"
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelSubCatSourceColumnName = False
        End Try
    End Function
#End Region

#Region "gf_ValidateExcelSubTranxSourceColumnName"
    ''' <summary>
    ''' Same pair pattern for the transaction source columns. Dynamic forex passes 6, so columns 6
    ''' and 7 become SourceSubTranxCode and SourceSubTranx.
    ''' </summary>
    Private Function gf_ValidateExcelSubTranxSourceColumnName(ByRef lExcelDataset As DataSet, ByRef iColIndex As Integer) As Boolean

        gf_ValidateExcelSubTranxSourceColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(iColIndex).Caption.ToString.ToLower <> "ntfs sub transaction code (source)" Then gf_ValidateExcelSubTranxSourceColumnName = False Else .Columns(iColIndex).ColumnName = "SourceSubTranxCode"
                        If .Columns(iColIndex + 1).Caption.ToString.ToLower <> "ntfs sub transaction description (source)" Then gf_ValidateExcelSubTranxSourceColumnName = False Else .Columns(iColIndex + 1).ColumnName = "SourceSubTranx"
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelSubTranxSourceColumnName = False
        End Try
    End Function

#End Region

#Region "gf_ValidateExcelValidatedZeroColumnName"
    ''' <summary>
    ''' The expected caption must match in full after lower-casing, including the parentheses,
    ''' quotes and commas. Any change to the template's header wording makes this check fail.
    ''' </summary>
    Private Function gf_ValidateExcelValidatedZeroColumnName(ByRef lExcelDataset As DataSet, ByRef iColIndex As Integer) As Boolean

        gf_ValidateExcelValidatedZeroColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(iColIndex).Caption.ToString.ToLower <> "validation rule for value = 0 (y is 'yes', blank is 'no')" Then gf_ValidateExcelValidatedZeroColumnName = False Else .Columns(iColIndex).ColumnName = "ValidatedZero"
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelValidatedZeroColumnName = False
        End Try
    End Function
#End Region

#Region "gf_ValidateExcelTypeColumnName"
    ''' <summary>
    ''' Used only by the user input and min max layouts, always at column 4.
    ''' </summary>
    Private Function gf_ValidateExcelTypeColumnName(ByRef lExcelDataset As DataSet, ByRef iColIndex As Integer) As Boolean

        gf_ValidateExcelTypeColumnName = True

        Try
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(iColIndex).Caption.ToString.ToLower <> "type" Then gf_ValidateExcelTypeColumnName = False Else .Columns(iColIndex).ColumnName = "Type"
                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelTypeColumnName = False
        End Try
    End Function
#End Region

#Region "ACCOUNT"

#Region "gf_ValidateExcelAccountColumnName"
    ''' <summary>
    ''' Account layout needs at least eleven columns: 0 to 3 shared, 4 to 6 range and forward
    ''' option, 7 decimal place, 8 nature, and 9 and 10 the two section account flags.
    ''' </summary>
    Private Function gf_ValidateExcelAccountColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelAccountColumnName = True

        Try
            'Check column name

            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelAccountColumnName = False : Exit Function
            ' The helper checks run first and exit at the first failure, so the account columns 4
            ' to 6, 9 and 10 are only checked and renamed when columns 0 to 3, 7 and 8 all
            ' matched.
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 7) = False Then gf_ValidateExcelAccountColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 8) = False Then gf_ValidateExcelAccountColumnName = False : Exit Function

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' Unlike the helper calls above, these checks do not exit early. All five
                        ' run, and the matching ones are renamed even if another one fails.
                        If .Columns(4).Caption.ToString.ToLower <> "from range" Then gf_ValidateExcelAccountColumnName = False Else .Columns(4).ColumnName = "RangeFrom"
                        If .Columns(5).Caption.ToString.ToLower <> "to range" Then gf_ValidateExcelAccountColumnName = False Else .Columns(5).ColumnName = "RangeTo"
                        If .Columns(6).Caption.ToString.ToLower <> "forward option" Then gf_ValidateExcelAccountColumnName = False Else .Columns(6).ColumnName = "ForwardOption"

                        If .Columns(9).Caption.ToString.ToLower <> "is section account code (y is 'yes', blank is 'no')" Then gf_ValidateExcelAccountColumnName = False Else .Columns(9).ColumnName = "IsSectionAccCode"
                        If .Columns(10).Caption.ToString.ToLower <> "same as section account code (y is 'yes', blank is 'no')" Then gf_ValidateExcelAccountColumnName = False Else .Columns(10).ColumnName = "SameAsSectionAccCode"

                    End With
                End If
            End With

        Catch ex As Exception
            gf_ValidateExcelAccountColumnName = False
        End Try
    End Function
#End Region

#End Region

#Region "DYNAMIC FOREX"

#Region "gf_ValidateExcelDynForexColumnName"
    ''' <summary>
    ''' Dynamic forex layout needs ten columns: 0 to 3 shared, 4 and 5 sub-category source, 6 and 7
    ''' sub-transaction source, 8 decimal place and 9 nature. Each step exits at its first failure.
    ''' </summary>
    Private Function gf_ValidateExcelDynForexColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelDynForexColumnName = True

        Try
            'Check column name

            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelDynForexColumnName = False : Exit Function
            If gf_ValidateExcelSubCatSourceColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelDynForexColumnName = False : Exit Function
            If gf_ValidateExcelSubTranxSourceColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelDynForexColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 8) = False Then gf_ValidateExcelDynForexColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 9) = False Then gf_ValidateExcelDynForexColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelDynForexColumnName = False
        End Try
    End Function
#End Region

#End Region

#Region "COLUMN FOREX"

#Region "gf_ValidateExcelColForexColumnName"
    ''' <summary>
    ''' Column forex layout has no sub-category source pair, so the later blocks move down by two:
    ''' sub-transaction source at 4 and 5, decimal place at 6 and nature at 7, eight columns in all.
    ''' </summary>
    Private Function gf_ValidateExcelColForexColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelColForexColumnName = True

        Try
            'Check column name
            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelColForexColumnName = False : Exit Function
            If gf_ValidateExcelSubTranxSourceColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelColForexColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelColForexColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 7) = False Then gf_ValidateExcelColForexColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelColForexColumnName = False
        End Try
    End Function

#End Region

#End Region

#Region "DYNAMIC TOTAL"

#Region "gf_ValidateExcelDynTotalColumnName"
    ''' <summary>
    ''' Dynamic total layout puts nature at 8 before decimal place at 9, the reverse of the forex
    ''' layouts. Column 10 holds the zero-value rule, so eleven columns are needed.
    ''' </summary>
    Private Function gf_ValidateExcelDynTotalColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelDynTotalColumnName = True

        Try
            'Check column name

            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelDynTotalColumnName = False : Exit Function
            If gf_ValidateExcelSubCatSourceColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelDynTotalColumnName = False : Exit Function
            If gf_ValidateExcelSubTranxSourceColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelDynTotalColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 8) = False Then gf_ValidateExcelDynTotalColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 9) = False Then gf_ValidateExcelDynTotalColumnName = False : Exit Function
            If gf_ValidateExcelValidatedZeroColumnName(lExcelDataset, 10) = False Then gf_ValidateExcelDynTotalColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelDynTotalColumnName = False
        End Try
    End Function
#End Region

#End Region

#Region "ROW TOTAL"

#Region "gf_ValidateExcelRowTotalColumnName"
    ''' <summary>
    ''' Row total layout keeps only the sub-category source pair, at 4 and 5. It then has nature at
    ''' 6, decimal place at 7 and the zero-value rule at 8, nine columns in all.
    ''' </summary>
    Private Function gf_ValidateExcelRowTotalColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelRowTotalColumnName = True

        Try
            'Check column name
            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelRowTotalColumnName = False : Exit Function
            If gf_ValidateExcelSubCatSourceColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelRowTotalColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelRowTotalColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 7) = False Then gf_ValidateExcelRowTotalColumnName = False : Exit Function
            If gf_ValidateExcelValidatedZeroColumnName(lExcelDataset, 8) = False Then gf_ValidateExcelRowTotalColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelRowTotalColumnName = False
        End Try
    End Function

#End Region

#End Region

#Region "COL TOTAL"

#Region "gf_ValidateExcelColTotalColumnName"
    ''' <summary>
    ''' Column total layout matches row total position for position, except that the pair at 4 and 5
    ''' must be the sub-transaction source columns, not the sub-category ones.
    ''' </summary>
    Private Function gf_ValidateExcelColTotalColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelColTotalColumnName = True

        Try
            'Check column name
            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelColTotalColumnName = False : Exit Function
            If gf_ValidateExcelSubTranxSourceColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelColTotalColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelColTotalColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 7) = False Then gf_ValidateExcelColTotalColumnName = False : Exit Function
            If gf_ValidateExcelValidatedZeroColumnName(lExcelDataset, 8) = False Then gf_ValidateExcelColTotalColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelColTotalColumnName = False
        End Try
    End Function

#End Region

#End Region

#Region "USER INPUT"

#Region "gf_ValidateExcelUIColumnName"
    ''' <summary>
    ''' User input layout needs seven columns: 0 to 3 shared, then type at 4, decimal place at 5 and
    ''' nature at 6.
    ''' </summary>
    Private Function gf_ValidateExcelUIColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelUIColumnName = True

        Try
            'Check column name
            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelUIColumnName = False : Exit Function
            If gf_ValidateExcelTypeColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelUIColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 5) = False Then gf_ValidateExcelUIColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelUIColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelUIColumnName = False
        End Try
    End Function

#End Region

#End Region

#Region "MIN MAX"

#Region "gf_ValidateExcelMinMaxColumnName"
    ''' <summary>
    ''' Checks exactly the same columns at the same positions as the user input check, so any sheet
    ''' that passes one also passes the other.
    ''' </summary>
    Private Function gf_ValidateExcelMinMaxColumnName(ByRef lExcelDataset As DataSet) As Boolean

        gf_ValidateExcelMinMaxColumnName = True

        Try
            'Check column name
            If gf_ValidateExcelFirst4ColumnName(lExcelDataset) = False Then gf_ValidateExcelMinMaxColumnName = False : Exit Function
            If gf_ValidateExcelTypeColumnName(lExcelDataset, 4) = False Then gf_ValidateExcelMinMaxColumnName = False : Exit Function
            If gf_ValidateExcelDecimalPlaceColumnName(lExcelDataset, 5) = False Then gf_ValidateExcelMinMaxColumnName = False : Exit Function
            If gf_ValidateExcelNatureColumnName(lExcelDataset, 6) = False Then gf_ValidateExcelMinMaxColumnName = False : Exit Function

        Catch ex As Exception
            gf_ValidateExcelMinMaxColumnName = False
        End Try
    End Function

#End Region

#End Region

End Class
