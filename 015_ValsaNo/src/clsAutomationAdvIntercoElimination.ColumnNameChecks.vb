' Checks that the first table of a DataSet loaded from an Excel sheet has the expected header
' captions at fixed column positions, and renames each matching column to an internal name. Each
' of the four functions handles one sheet layout in the same way: it assumes success, compares
' each column's lower-cased caption with a literal, clears the result on a mismatch, and renames
' the column on a match. The renaming changes the caller's DataSet in place, so later code that
' refers to columns by the new names depends on this check running first. A failed check can leave
' some columns renamed and others not. Any exception, such as a sheet with too few columns, makes
' the result False.
Imports System.Data
Imports System.Data.SqlClient
Imports RalviRel.clsTools
Imports FMergeBusiness.clsConstant
Imports FMergeBusiness.clsCommon
Imports FMergeBusiness.clsDatabase
Imports FMergeBusiness.clsReportControl
Imports FMergeControl.ctlLogging
Imports DrateTix.AutomationControl
Imports Microsoft.Office.Interop
Imports ValsaNo.clsAutomationHeader
Imports FMergeBusiness.clsTranslation

Partial Public Class clsAutomationAdvIntercoElimination
    Inherits FMergeBusiness.clsData

#Region "Validation"

    ''' <summary>
    ''' Validates the main sheet layout, which has eighteen columns at indices 0 to 17. Columns
    ''' after index 17 are neither checked nor renamed.
    ''' </summary>
    Private Function gf_ValidateExcelAdvIntercoEliminationColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' The result starts as True, and each mismatch sets it to False without returning
            ' early. The remaining columns are still checked, and every matching column is still
            ' renamed.
            gf_ValidateExcelAdvIntercoEliminationColumnName = True
            With lExcelDataset
                ' A DataSet with no tables skips every check and returns True. Only the first
                ' table is ever inspected.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Description
                        If .Columns(0).Caption.ToString.ToLower() <> "description (max character 95)" Then
                            ' The comparison ignores case only, because the caption is lower-cased
                            ' and the literal is already lower case. Spaces and punctuation must
                            ' match exactly. For example, a caption of "Description" becomes
                            ' "description", which differs from "description (max character 95)"
                            ' and gives False.
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            ' Renaming happens only on a match, so a column with a wrong header
                            ' keeps its spreadsheet name.
                            .Columns(0).ColumnName = "Description"
                        End If

                        'Subgroup
                        If .Columns(1).Caption.ToString.ToLower() <> "group" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            ' The sheet header "Group" is stored under the name "SubGroup", so the
                            ' header text and the internal name differ here.
                            .Columns(1).ColumnName = "SubGroup"
                        End If

                        'AggregateGroupCode
                        If .Columns(2).Caption.ToString.ToLower() <> "aggregate code 1_group (enter in column c or d but not both)" Then
                            ' The header text says to fill in column C or D but not both. This
                            ' function checks only the header text; it does not check cell values.
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(2).ColumnName = "AggregateGroupCode"
                        End If

                        'AggregateEntityCode
                        If .Columns(3).Caption.ToString.ToLower() <> "aggregate code 1_entity (enter in column c or d but not both)" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(3).ColumnName = "AggregateEntityCode"
                        End If

                        'SegmentAllocation
                        If .Columns(4).Caption.ToString.ToLower() <> "segment allocation" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(4).ColumnName = "SegmentAllocation"
                        End If

                        'RevenueEntitySegment
                        If .Columns(5).Caption.ToString.ToLower() <> "entity default segment for revenue(y is 'yes', blank is 'no')" Then
                            ' Several headers say that Y means yes and blank means no. This
                            ' function checks only that wording, not the values in the rows.
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(5).ColumnName = "RevenueEntitySegment"
                        End If

                        'Threshold
                        If .Columns(6).Caption.ToString.ToLower() <> "threshold" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(6).ColumnName = "Threshold"
                        End If

                        'TaxRateCategory
                        If .Columns(7).Caption.ToString.ToLower() <> "tax rate category" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(7).ColumnName = "TaxRateCategory"
                        End If

                        'RevInterIntraSegment
                        If .Columns(8).Caption.ToString.ToLower() <> "rev - inter/intra segment (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(8).ColumnName = "RevInterIntraSegment"
                        End If

                        'RevReversalReminder
                        If .Columns(9).Caption.ToString.ToLower() <> "rev - reversal reminder (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(9).ColumnName = "RevReversalReminder"
                        End If

                        'RevAutoReversal1
                        If .Columns(10).Caption.ToString.ToLower() <> "rev - auto reversal 1 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(10).ColumnName = "RevAutoReversal1"
                        End If

                        'RevAutoReversal2
                        If .Columns(11).Caption.ToString.ToLower() <> "rev - auto reversal 2 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(11).ColumnName = "RevAutoReversal2"
                        End If

                        'RevRemarks
                        If .Columns(12).Caption.ToString.ToLower() <> "rev - remarks" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            ' The column is stored as "RevenueRemarks", which is not the label in
                            ' the comment above it. Code that reads this column must use
                            ' "RevenueRemarks".
                            .Columns(12).ColumnName = "RevenueRemarks"
                        End If

                        'UPReversalReminder
                        If .Columns(13).Caption.ToString.ToLower() <> "up - reversal reminder (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(13).ColumnName = "UPReversalReminder"
                        End If

                        'UPAutoReversal1
                        If .Columns(14).Caption.ToString.ToLower() <> "up - auto reversal 1 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(14).ColumnName = "UPAutoReversal1"
                        End If

                        'UPAutoReversal2
                        If .Columns(15).Caption.ToString.ToLower() <> "up - auto reversal 2 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            .Columns(15).ColumnName = "UPAutoReversal2"
                        End If

                        'UPRemarks
                        If .Columns(16).Caption.ToString.ToLower() <> "up - remarks" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            ' The column is stored as "UnrealProfRemarks", so the name differs
                            ' from the "UP" prefix used on the other unrealised-profit columns.
                            .Columns(16).ColumnName = "UnrealProfRemarks"
                        End If

                        'SegmentAllocationAdjVarCode
                        If .Columns(17).Caption.ToString.ToLower() <> "segment allocation for adjusting variance code" Then
                            gf_ValidateExcelAdvIntercoEliminationColumnName = False
                        Else
                            ' Index 17 is the last column read. A sheet with only 17 columns
                            ' throws when it reaches this index, and the Catch block turns that
                            ' into False. Columns 0 to 16 are already renamed by then.
                            .Columns(17).ColumnName = "SegmentAllocationAdjVarCode"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' This catches an index error from a missing column and a null reference if the
            ' DataSet itself is Nothing. No exception reaches the caller; the only sign of failure
            ' is False.
            gf_ValidateExcelAdvIntercoEliminationColumnName = False
        End Try
    End Function

    '2012-07-04 - Add sheet Inventory Exclusion into Advance Interco Elimination
    Public Function gf_ValidateExcelInventoryColumnName(ByRef lExcelDataset As DataSet) As Boolean
        ' This function is Public, unlike the main-sheet and percentage checks. The same pattern
        ' applies to the two inventory columns.
        Try
            ' The result starts as True, and either mismatch sets it to False while the other
            ' column is still checked.
            gf_ValidateExcelInventoryColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Code
                        If .Columns(0).Caption.ToString.ToLower() <> "inventory code" Then
                            gf_ValidateExcelInventoryColumnName = False
                        Else
                            ' The name "Code" is also used by the entity exclusion sheet, so both
                            ' tables present the inventory code under the same name.
                            .Columns(0).ColumnName = "Code"
                        End If

                        'Description
                        If .Columns(1).Caption.ToString.ToLower() <> "inventory description" Then
                            gf_ValidateExcelInventoryColumnName = False
                        Else
                            .Columns(1).ColumnName = "Description"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A table with fewer than two columns ends up here and gives False.
            gf_ValidateExcelInventoryColumnName = False
        End Try
    End Function

    '2012-07-11 - Add sheet Entity Inventory Exclusion into Advance Interco Elimination
    Public Function gf_ValidateExcelEntityInventoryExclusionColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Checks five columns in fixed order. Columns 3 and 4 depend on column 2 according to
            ' their header text, but only the headers are compared here.
            gf_ValidateExcelEntityInventoryExclusionColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'Entity I
                        If .Columns(0).Caption.ToString.ToLower() <> "entity i" Then
                            gf_ValidateExcelEntityInventoryExclusionColumnName = False
                        Else
                            .Columns(0).ColumnName = "EntityI"
                        End If

                        'Entity II
                        If .Columns(1).Caption.ToString.ToLower() <> "entity ii" Then
                            gf_ValidateExcelEntityInventoryExclusionColumnName = False
                        Else
                            .Columns(1).ColumnName = "EntityII"
                        End If

                        'Exclude all inventory code
                        If .Columns(2).Caption.ToString.ToLower() <> "exclude all inventory code (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelEntityInventoryExclusionColumnName = False
                        Else
                            ' The header text says Y means exclude every inventory code for the
                            ' entity pair, and blank means no. The column is stored under the
                            ' short name "ExcludeAll".
                            .Columns(2).ColumnName = "ExcludeAll"
                        End If

                        'Code
                        If .Columns(3).Caption.ToString.ToLower() <> "inventory code (not applicable is column c is blank)" Then
                            ' The literal must match the sheet header character for character,
                            ' including its wording. Any other text in the header fails the check.
                            gf_ValidateExcelEntityInventoryExclusionColumnName = False
                        Else
                            .Columns(3).ColumnName = "Code"
                        End If

                        'Description
                        If .Columns(4).Caption.ToString.ToLower() <> "inventory description (not applicable is column c is blank)" Then
                            gf_ValidateExcelEntityInventoryExclusionColumnName = False
                        Else
                            ' The name "Description" is also used by the main sheet and the
                            ' inventory sheet. Each of those tables stores its description column
                            ' under this same name.
                            .Columns(4).ColumnName = "Description"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A table with fewer than five columns throws on the missing index, and the check
            ' returns False here.
            gf_ValidateExcelEntityInventoryExclusionColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Validates the three-column sheet that pairs a selling entity with a buying entity and a
    ''' percentage of elimination.
    ''' </summary>
    Private Function gf_ValidateExcelUseDefPercentageColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' The same flag pattern applies here: every column is checked, and a mismatch does not
            ' stop the renaming of later columns.
            gf_ValidateExcelUseDefPercentageColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        'SellingEntity
                        If .Columns(0).Caption.ToString.ToLower() <> "selling entity" Then
                            gf_ValidateExcelUseDefPercentageColumnName = False
                        Else
                            .Columns(0).ColumnName = "SellingEntity"
                        End If

                        'BuyingEntity
                        If .Columns(1).Caption.ToString.ToLower() <> "buying entity" Then
                            gf_ValidateExcelUseDefPercentageColumnName = False
                        Else
                            ' The selling and buying columns are told apart by position only.
                            ' Their captions must appear in this order, because swapped headers
                            ' fail both checks.
                            .Columns(1).ColumnName = "BuyingEntity"
                        End If

                        'PercentageElimination 
                        If .Columns(2).Caption.ToString.ToLower() <> "percentage of elimination" Then
                            gf_ValidateExcelUseDefPercentageColumnName = False
                        Else
                            ' Only the header is checked. The percentage values in the rows are
                            ' not parsed or range-checked here.
                            .Columns(2).ColumnName = "PercentageElimination"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' A sheet with fewer than three columns throws when it reads the missing index, and
            ' the check returns False here.
            gf_ValidateExcelUseDefPercentageColumnName = False
        End Try
    End Function

#End Region

End Class
