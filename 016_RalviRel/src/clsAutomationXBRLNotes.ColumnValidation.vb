' Checks that the first table of a DataSet loaded from an Excel sheet has the expected header text
' at each fixed column position, and renames every matching column to a short internal name. There
' are two layouts: a 26-column linkage notes layout and an 8-column exception layout. The DataSet
' is changed in place. Columns that match are renamed even when other columns fail, so callers
' should check the returned Boolean before relying on the new names. Any exception, such as a
' sheet with too few columns, makes the result False.
Imports System.Data.OleDb
Imports Proj = FMergeBusiness.clsProject
Imports System.Data.SqlClient

Partial Public Class clsAutomationXBRLNotes
    Inherits FMergeBusiness.clsData

    'validate the xbrl linkage excel data
    'EXCEL TABLES
    Private Function gf_ValidateLinkageNotesExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' The Try covers indexing past the last column: Columns(n) throws for a missing position,
        ' and control goes to the Catch below.
        Try
            ' The result starts as True and is only ever lowered to False. A DataSet with no
            ' tables, or a first table with no rows, therefore returns True without any header
            ' being checked.
            gf_ValidateLinkageNotesExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Headers are validated only when there is at least one data row, so a
                        ' header-only sheet passes unchecked and keeps its original column names.
                        If .Rows.Count > 0 Then
                            ' Both sides are lower-cased, so the match ignores case but not
                            ' spacing. For example, "OBRERIX SOURCE" matches but "ObreRix source "
                            ' with a trailing space fails. A mismatch does not stop the checks, so
                            ' every later column is still tested and renamed.
                            If .Columns(0).Caption.ToString.ToLower <> "ObreRix source".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(0).ColumnName = "ObreRixSource" : End If
                            If .Columns(1).Caption.ToString.ToLower <> "XBRL Taxonomy Linkage Code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(1).ColumnName = "Code" : End If
                            If .Columns(2).Caption.ToString.ToLower <> "XBRL Taxonomy Linkage Description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(2).ColumnName = "Description" : End If
                            If .Columns(3).Caption.ToString.ToLower <> "NTFS template code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(3).ColumnName = "Notes_Main_Code" : End If
                            If .Columns(4).Caption.ToString.ToLower <> "NTFS template description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(4).ColumnName = "Notes_Main_Description" : End If
                            If .Columns(5).Caption.ToString.ToLower <> "NTFS main category code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(5).ColumnName = "NotesMainCatCode" : End If
                            If .Columns(6).Caption.ToString.ToLower <> "NTFS main category description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(6).ColumnName = "NotesMainCat" : End If
                            If .Columns(7).Caption.ToString.ToLower <> "NTFS sub category code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(7).ColumnName = "NotesSubCatCode" : End If
                            If .Columns(8).Caption.ToString.ToLower <> "NTFS sub category description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(8).ColumnName = "NotesSubCat" : End If
                            ' The whole caption, including the parenthetical hint, must match
                            ' literally. A sheet that shortens it to "Disable XBRL Category" fails
                            ' here.
                            If .Columns(9).Caption.ToString.ToLower <> "Disable XBRL Category (Y is 'yes', blank is 'no')".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(9).ColumnName = "DisableXBRLCat" : End If
                            If .Columns(10).Caption.ToString.ToLower <> "XBRL Worksheet Code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(10).ColumnName = "XBRLWorksheetCode" : End If
                            If .Columns(11).Caption.ToString.ToLower <> "XBRL Worksheet Description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(11).ColumnName = "XBRLWorksheet" : End If
                            If .Columns(12).Caption.ToString.ToLower <> "XBRL Category Code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(12).ColumnName = "XBRLCategoryCode" : End If
                            If .Columns(13).Caption.ToString.ToLower <> "XBRL Category Description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(13).ColumnName = "XBRLCategory" : End If
                            If .Columns(14).Caption.ToString.ToLower <> "NTFS main transaction code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(14).ColumnName = "NotesMainTranxCode" : End If
                            If .Columns(15).Caption.ToString.ToLower <> "NTFS main transaction description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(15).ColumnName = "NotesMainTranx" : End If
                            If .Columns(16).Caption.ToString.ToLower <> "NTFS sub transaction from range code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(16).ColumnName = "NotesFromSubTranxCode" : End If
                            If .Columns(17).Caption.ToString.ToLower <> "NTFS sub transaction from range description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(17).ColumnName = "NotesFromSubTranx" : End If
                            If .Columns(18).Caption.ToString.ToLower <> "NTFS sub transaction to range code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(18).ColumnName = "NotesToSubTranxCode" : End If
                            If .Columns(19).Caption.ToString.ToLower <> "NTFS sub transaction to range description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(19).ColumnName = "NotesToSubTranx" : End If
                            If .Columns(20).Caption.ToString.ToLower <> "XBRL Section Code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(20).ColumnName = "XBRLSectionCode" : End If
                            If .Columns(21).Caption.ToString.ToLower <> "XBRL Section Description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(21).ColumnName = "XBRLSection" : End If
                            If .Columns(22).Caption.ToString.ToLower <> "XBRL Item Code".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(22).ColumnName = "XBRLItemCode" : End If
                            If .Columns(23).Caption.ToString.ToLower <> "XBRL Item Description".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(23).ColumnName = "XBRLItem" : End If
                            ' On a match, the column is renamed to "Nature" in this exact casing,
                            ' whatever casing the sheet used.
                            If .Columns(24).Caption.ToString.ToLower <> "Nature".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(24).ColumnName = "Nature" : End If
                            ' Position 25 is the last one checked. A sheet with extra columns
                            ' after it still passes, and those columns keep their names. A sheet
                            ' with only 25 columns throws at this index and the function returns
                            ' False.
                            If .Columns(25).Caption.ToString.ToLower <> "Value type (Default is blank)".ToLower Then : gf_ValidateLinkageNotesExcelColumnName = False : Else : .Columns(25).ColumnName = "ValueType" : End If
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception lands here and gives False. Renames already applied to earlier columns
            ' are not undone.
            gf_ValidateLinkageNotesExcelColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Follows the same pattern as the linkage check, but for the exception layout of 8 columns.
    ''' Columns 0 to 2 use the same captions and internal names as the linkage layout. The
    ''' "Exception (Category)" columns at positions 4 to 7 are given the same internal names as
    ''' linkage positions 10 to 13, so later code can read both sheets by the same column names.
    ''' </summary>
    Public Function gf_ValidateExceptionColExcelColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' As above, True is only lowered on a failed caption, so an empty DataSet or a sheet
            ' with no data rows returns True.
            gf_ValidateExceptionColExcelColumnName = True

            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' The row check means an exception sheet with headers but no entries is
                        ' accepted without any header comparison.
                        If .Rows.Count > 0 Then
                            If .Columns(0).Caption.ToString.ToLower <> "ObreRix source".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(0).ColumnName = "ObreRixSource" : End If
                            If .Columns(1).Caption.ToString.ToLower <> "XBRL Taxonomy Linkage Code".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(1).ColumnName = "Code" : End If
                            If .Columns(2).Caption.ToString.ToLower <> "XBRL Taxonomy Linkage Description".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(2).ColumnName = "Description" : End If
                            ' The caption must contain the slash exactly as written, "Name of
                            ' Group/Entity"; a spaced "Group / Entity" does not match.
                            If .Columns(3).Caption.ToString.ToLower <> "Name of Group/Entity".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(3).ColumnName = "Entity" : End If
                            If .Columns(4).Caption.ToString.ToLower <> "Exception (Category) XBRL Worksheet Code".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(4).ColumnName = "XBRLWorksheetCode" : End If
                            If .Columns(5).Caption.ToString.ToLower <> "Exception (Category) XBRL Worksheet Description".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(5).ColumnName = "XBRLWorksheet" : End If
                            If .Columns(6).Caption.ToString.ToLower <> "Exception (Category) XBRL Category Code".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(6).ColumnName = "XBRLCategoryCode" : End If
                            ' Position 7 is the last checked. Fewer than 8 columns throws and
                            ' returns False, while extra columns are ignored and keep their names.
                            If .Columns(7).Caption.ToString.ToLower <> "Exception (Category) XBRL Category Description".ToLower Then : gf_ValidateExceptionColExcelColumnName = False : Else : .Columns(7).ColumnName = "XBRLCategory" : End If
                        End If

                    End With
                End If
            End With
        Catch ex As Exception
            ' Any failure, including a missing column index, returns False. Columns already
            ' renamed stay renamed in the caller's DataSet.
            gf_ValidateExceptionColExcelColumnName = False
        End Try
    End Function

End Class
