' Verifies that a spreadsheet imported into a DataSet has the expected header layout, and swaps
' the sheet's long header texts for short internal column names. The six functions each handle one
' sheet layout and share one pattern: start with True, compare the lowercased caption at each
' expected position against a literal, set False on any mismatch but keep checking, and rename
' only the columns that match. Only the first table and only the listed positions are examined, so
' extra trailing columns pass untouched. Renames are made in place on the caller's DataSet, so
' matching columns carry their new names even when the overall result is False.
Imports System.Data
Imports RalviRel.clsTools
Imports RalviRel.ConstantModule
Imports FMergeBusiness.clsFinancial
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports DrateTix.ControlFunctions
Imports FmergeReport.constantModule
Imports FmergeReport.clsReportGroup

Partial Public Class clsAutomationIntercoElimination
    Inherits clsData
    ''' <summary>
    ''' Checks the sixteen-column intercompany elimination layout, positions 0 through 15. A sheet
    ''' with fewer than sixteen columns throws at the first missing index, and the exception is
    ''' caught and False is returned. Columns already renamed before the throw keep their new names.
    ''' </summary>
    Private Function gf_ValidateExcelIntercoEliminationColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Assigning the function name sets the pending return value without leaving, so every
            ' column below is still checked and renamed even after an earlier mismatch.
            gf_ValidateExcelIntercoEliminationColumnName = True
            With lExcelDataset
                ' A DataSet with no tables skips all checks, and the function returns the True set
                ' above.
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Caption falls back to ColumnName when no caption was set, so this
                        ' compares the header text as loaded. Only case is ignored: "Description
                        ' (Max Character 100)" matches, while an extra space or a missing bracket
                        ' does not.
                        If .Columns(0).Caption.ToString.ToLower <> "description (max character 100)" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            ' Renaming throws if another column in the same table already carries
                            ' this name. The Catch below turns that exception into a False result.
                            .Columns(0).ColumnName = "Description"
                        End If

                        ' The headers of columns 1 and 2 describe them as alternatives per row.
                        ' Only the header text is checked here; row contents are not inspected.
                        If .Columns(1).Caption.ToString.ToLower <> "group (enter in column b or c but not both)" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(1).ColumnName = "SubGroup"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "entity (enter in column b or c but not both)" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(2).ColumnName = "Entity"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "aggregate code 1_group (enter in column d or e but not both)" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(3).ColumnName = "AggregateGroupCode"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "aggregate code 1_entity (enter in column d or e but not both)" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(4).ColumnName = "AggregateEntityCode"
                        End If

                        If .Columns(5).Caption.ToString.ToLower <> "percentage of elimination" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(5).ColumnName = "PercentageElimination"
                        End If

                        If .Columns(6).Caption.ToString.ToLower <> "segment allocation" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(6).ColumnName = "SegmentAllocation"
                        End If

                        ' The expected text has no space before the bracket, so the sheet header
                        ' must match it exactly as written.
                        If .Columns(7).Caption.ToString.ToLower <> "entity default segment for revenue(y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(7).ColumnName = "RevenueEntitySegment"
                        End If

                        If .Columns(8).Caption.ToString.ToLower <> "aggregate code 2 (max char is 100)" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(8).ColumnName = "AggregateCode2"
                        End If

                        If .Columns(9).Caption.ToString.ToLower <> "threshold" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(9).ColumnName = "Threshold"
                        End If

                        If .Columns(10).Caption.ToString.ToLower <> "inter/intra segment (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(10).ColumnName = "InterIntraSegment"
                        End If

                        If .Columns(11).Caption.ToString.ToLower <> "reversal reminder (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(11).ColumnName = "ReversalReminder"
                        End If

                        If .Columns(12).Caption.ToString.ToLower <> "auto reversal 1 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(12).ColumnName = "AutoReversal1"
                        End If

                        If .Columns(13).Caption.ToString.ToLower <> "auto reversal 2 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(13).ColumnName = "AutoReversal2"
                        End If

                        If .Columns(14).Caption.ToString.ToLower <> "remarks" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(14).ColumnName = "Remarks"
                        End If

                        ' This is the last position checked. A seventeenth or later column is
                        ' neither validated nor renamed.
                        If .Columns(15).Caption.ToString.ToLower <> "segment allocation for adjusting variance code" Then
                            gf_ValidateExcelIntercoEliminationColumnName = False
                        Else
                            .Columns(15).ColumnName = "SegmentAllocationAdjVarCode"
                        End If
                    End With
                End If

            End With
        Catch ex As Exception
            ' Any exception, such as an out-of-range column index, ends checking at that point and
            ' yields False.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the entity selection layout, where only column 0 must read "entity". This function is
    ''' Public, so it can be called from outside the class.
    ''' </summary>
    Public Function gf_ValidateExcelEntitySelectionColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelEntitySelectionColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        ' A table with no columns makes this index throw, which returns False from
                        ' the Catch.
                        If .Columns(0).Caption.ToString.ToLower <> "entity" Then
                            gf_ValidateExcelEntitySelectionColumnName = False
                        Else
                            .Columns(0).ColumnName = "Entity"
                        End If
                    End With
                End If


            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the entity account layout: entity, account code and account description in positions
    ''' 0 to 2, renamed Entity, AccCode and AccDesc.
    ''' </summary>
    Private Function gf_ValidateExcelEntityAccColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelEntityAccColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Columns(0).Caption.ToString.ToLower <> "entity" Then
                            gf_ValidateExcelEntityAccColumnName = False
                        Else
                            .Columns(0).ColumnName = "Entity"
                        End If

                        ' The same AccCode and AccDesc names are also produced by the control
                        ' ledger, exclusion and adjusting variance checks below.
                        If .Columns(1).Caption.ToString.ToLower <> "account code" Then
                            gf_ValidateExcelEntityAccColumnName = False
                        Else
                            .Columns(1).ColumnName = "AccCode"
                        End If

                        If .Columns(2).Caption.ToString.ToLower <> "account description" Then
                            gf_ValidateExcelEntityAccColumnName = False
                        Else
                            .Columns(2).ColumnName = "AccDesc"
                        End If

                    End With
                End If

            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the control ledger account layout: account code and account description in positions
    ''' 0 and 1 only. Any further columns are ignored.
    ''' </summary>
    Private Function gf_ValidateExcelControlLedgerAccColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelControlLedgerAccColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Columns(0).Caption.ToString.ToLower <> "account code" Then
                            gf_ValidateExcelControlLedgerAccColumnName = False
                        Else
                            .Columns(0).ColumnName = "AccCode"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "account description" Then
                            gf_ValidateExcelControlLedgerAccColumnName = False
                        Else
                            .Columns(1).ColumnName = "AccDesc"
                        End If


                    End With
                End If

            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the exclusion layout. It pairs two entities with a flag to exclude every account, or
    ''' with a single account code and description.
    ''' </summary>
    Private Function gf_ValidateExcelEntityAccExclusionColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelEntityAccExclusionColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Columns(0).Caption.ToString.ToLower <> "entity i" Then
                            gf_ValidateExcelEntityAccExclusionColumnName = False
                        Else
                            ' For example, "Entity I" lowercases to "entity i" and is renamed
                            ' EntityI. "Entity 1" fails and keeps its original name.
                            .Columns(0).ColumnName = "EntityI"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "entity ii" Then
                            gf_ValidateExcelEntityAccExclusionColumnName = False
                        Else
                            .Columns(1).ColumnName = "EntityII"
                        End If

                        ' Only the header is validated here. The Y-or-blank values described in
                        ' the text are not checked by this function.
                        If .Columns(2).Caption.ToString.ToLower <> "exclude all account code (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelEntityAccExclusionColumnName = False
                        Else
                            .Columns(2).ColumnName = "ExcludeAll"
                        End If

                        ' The literal is compared character for character, so the sheet header
                        ' must carry exactly this wording.
                        If .Columns(3).Caption.ToString.ToLower <> "account code (not applicable is column c is blank)" Then
                            gf_ValidateExcelEntityAccExclusionColumnName = False
                        Else
                            .Columns(3).ColumnName = "AccCode"
                        End If

                        If .Columns(4).Caption.ToString.ToLower <> "account description (not applicable is column c is blank)" Then
                            gf_ValidateExcelEntityAccExclusionColumnName = False
                        Else
                            .Columns(4).ColumnName = "AccDesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Checks the adjusting variance account layout: account code, description, debit and credit in
    ''' positions 0 to 3. Like the entity selection check, it is Public.
    ''' </summary>
    Public Function gf_ValidateExcelAdjVarAccColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelAdjVarAccColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables(0)

                        If .Columns(0).Caption.ToString.ToLower <> "account code" Then
                            gf_ValidateExcelAdjVarAccColumnName = False
                        Else
                            .Columns(0).ColumnName = "AccCode"
                        End If

                        If .Columns(1).Caption.ToString.ToLower <> "account description" Then
                            gf_ValidateExcelAdjVarAccColumnName = False
                        Else
                            .Columns(1).ColumnName = "AccDesc"
                        End If

                        ' Debit and Credit are matched on the header only. Their cell values are
                        ' not checked as numbers here.
                        If .Columns(2).Caption.ToString.ToLower <> "debit" Then
                            gf_ValidateExcelAdjVarAccColumnName = False
                        Else
                            .Columns(2).ColumnName = "Debit"
                        End If

                        If .Columns(3).Caption.ToString.ToLower <> "credit" Then
                            gf_ValidateExcelAdjVarAccColumnName = False
                        Else
                            .Columns(3).ColumnName = "Credit"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' As in the other checks, renames made before the exception remain on the caller's
            ' DataSet.
            Return False
        End Try
    End Function
End Class
