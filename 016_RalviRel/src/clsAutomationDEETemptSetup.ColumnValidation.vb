' Prepares the empty DataTables for a data-extract template import and validates the header rows
' of Excel worksheets against it. gf_BuildImportDataTable gives every caller-supplied table its
' string columns. Before handing the source/format table and the three segment tables to other
' helpers, it adds their columns, and it derives the distinct source list from the source/format
' rows. Each gf_ValidateExcelDEE...ColumnName function checks the header captions of the first
' sheet table in a fixed position order and renames each matching column to an internal name. Most
' of these names match columns built in gf_BuildImportDataTable. Every validator first calls
' gf_ValidateExcelDEEFirstTwoColumnName, which handles columns 0 and 1 for all sheet types.
Imports System.Data.SqlClient
Imports FMergeBusiness.clsCommon
Imports Microsoft.Office.Interop

Partial Public Class clsAutomationDEETemptSetup
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Every table arrives ByRef and is expected to have no columns yet. Columns.Add throws
    ''' DuplicateNameException if a name already exists, so calling this twice on the same instances
    ''' fails on the first repeated column. Every column is a String; GetType(String) and
    ''' Type.GetType("System.String") resolve to the same type. No rows are added except to
    ''' dtblSource here and whatever the called helpers put in their tables.
    ''' </summary>
    Private Sub gf_BuildImportDataTable(ByRef dtblDEETemptSetup As DataTable, ByRef dtblSource As DataTable, _
                                                 ByRef dtblSourceFormat As DataTable, ByRef dtblDEEBudget As DataTable, _
                                                 ByRef dtblDEESegment As DataTable, ByRef dtblBizSegment As DataTable, _
                                                 ByRef dtblCustSegment As DataTable, ByRef dtblAssetsSegment As DataTable, _
                                                 ByRef dtblDEENTFS As DataTable, ByRef dtblDEECF As DataTable, _
                                                 ByRef dtblDEEInterCo As DataTable, ByRef dtblDEEJr As DataTable)
        Dim dtView As DataView
        Dim dtblSourceCode As DataTable
        Dim dRowID As Integer
        Dim drT As DataRow

        ' The seven tables dtblDEETemptSetup, dtblDEEBudget, dtblDEESegment, dtblDEENTFS,
        ' dtblDEECF, dtblDEEInterCo and dtblDEEJr all start with the same seven columns,
        ' Fin_DataExtractExport_Tempt_Code through DataFormatDesc. Each then adds its own
        ' section-specific columns.
        With dtblDEETemptSetup
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("PrimaryRptGrpEntity", Type.GetType("System.String"))
            .Columns.Add("SecondaryRptGrpEntity", Type.GetType("System.String"))
            .Columns.Add("NoOfYrQtrPeriod", Type.GetType("System.String"))
            .Columns.Add("CurrentYrDataOnly", Type.GetType("System.String"))
            .Columns.Add("LatestOnTheLeft", Type.GetType("System.String"))
        End With

        ' dtblSource only receives the distinct SourceCode/SourceDesc pairs copied below; it gets
        ' no data of its own from a helper.
        With dtblSource
            .Columns.Add("SourceCode", Type.GetType("System.String"))
            .Columns.Add("SourceDesc", Type.GetType("System.String"))
        End With

        ' The four columns must exist before gf_RetrieveSourceFormat runs, because that call
        ' receives this table as its only argument.
        With dtblSourceFormat
            .Columns.Add("SourceCode", Type.GetType("System.String"))
            .Columns.Add("SourceDesc", Type.GetType("System.String"))
            .Columns.Add("FormatCode", Type.GetType("System.String"))
            .Columns.Add("FormatDesc", Type.GetType("System.String"))
        End With
        Call gf_RetrieveSourceFormat(dtblSourceFormat)

        ' ToTable(True, ...) keeps only distinct combinations of the two named columns. For
        ' example, the rows (S1,A,F1), (S1,A,F2) and (S2,B,F1) give two rows: S1/A and S2/B. If
        ' one SourceCode appears with two different descriptions, both pairs survive. Going
        ' through DefaultView means any RowFilter or Sort set on that view would also apply.
        dtView = dtblSourceFormat.DefaultView
        dtblSourceCode = dtView.ToTable(True, "SourceCode", "SourceDesc")
        With dtblSourceCode
            ' When gf_RetrieveSourceFormat produced no rows, dtblSource stays empty but keeps its
            ' two columns.
            If .Rows.Count > 0 Then
                For dRowID = 0 To .Rows.Count - 1 Step +1
                    ' Rows are copied one at a time into the caller's dtblSource instead of
                    ' replacing it with the ToTable result. This keeps the table instance the
                    ' caller already holds, along with the columns added above.
                    drT = dtblSource.NewRow()
                    drT("SourceCode") = .Rows(dRowID).Item("SourceCode")
                    drT("SourceDesc") = .Rows(dRowID).Item("SourceDesc")
                    dtblSource.Rows.Add(drT)
                Next
            End If
        End With
        ' Only the local reference is released; dtblSource holds its own row copies, so it is
        ' unaffected.
        dtblSourceCode = Nothing

        With dtblDEEBudget
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_BudgetPlan_Code", Type.GetType("System.String"))
            .Columns.Add("BudgetPlan", Type.GetType("System.String"))
            .Columns.Add("BudgetJrActual1", Type.GetType("System.String"))
            .Columns.Add("BudgetJrActual2", Type.GetType("System.String"))
        End With

        ' SegmentType, Segment and SegmentListing line up with the names
        ' gf_ValidateExcelDEESegmentColumnName gives to sheet columns 2 to 4.
        With dtblDEESegment
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("SegmentType", Type.GetType("System.String"))
            .Columns.Add("Segment", Type.GetType("System.String"))
            .Columns.Add("SegmentListing", Type.GetType("System.String"))
        End With

        ' The three segment tables share one three-column layout. Each is passed to
        ' gf_IntializeSegmentListing with a different first argument (1, 2 or 3), so the columns
        ' must be added before each call.
        With dtblBizSegment
            .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
            .Columns.Add("SegmentCode", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
        End With
        Call gf_IntializeSegmentListing(1, dtblBizSegment)

        With dtblCustSegment
            .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
            .Columns.Add("SegmentCode", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
        End With
        Call gf_IntializeSegmentListing(2, dtblCustSegment)

        With dtblAssetsSegment
            .Columns.Add("Fin_SegmentationCode", Type.GetType("System.String"))
            .Columns.Add("SegmentCode", Type.GetType("System.String"))
            .Columns.Add("Description", Type.GetType("System.String"))
        End With
        Call gf_IntializeSegmentListing(3, dtblAssetsSegment)

        ' Fin_Notes_Code has no counterpart in the sheet. Only Notes_Main_Code and
        ' Notes_Main_Description are produced by gf_ValidateExcelDEENTFSColumnName.
        With dtblDEENTFS
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("Fin_Notes_Code", GetType(String))
            .Columns.Add("Notes_Main_Code", Type.GetType("System.String"))
            .Columns.Add("Notes_Main_Description", Type.GetType("System.String"))
        End With


        ' The nine numbered PrimaryIntercoCF columns correspond one-to-one with the nine "cf
        ' interco n" captions that gf_ValidateExcelDEECFColumnName expects at sheet positions 3 to
        ' 11.
        With dtblDEECF
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("CFMethod", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF1", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF2", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF3", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF4", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF5", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF6", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF7", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF8", Type.GetType("System.String"))
            .Columns.Add("PrimaryIntercoCF9", Type.GetType("System.String"))
        End With

        With dtblDEEInterCo
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("InterCoExcludeGrpJr", GetType(String))
        End With

        ' Here JrChangePLDivtoRE comes before JrExcludeAutoReversal, while the sheet validator
        ' expects them in the opposite order (position 2 is the auto-reversal column). Any copying
        ' between the two must go by column name, not position.
        With dtblDEEJr
            .Columns.Add("Fin_DataExtractExport_Tempt_Code", GetType(String))
            .Columns.Add("TemptSetupCode", Type.GetType("System.String"))
            .Columns.Add("TemptSetupDesc", Type.GetType("System.String"))
            .Columns.Add("DataSource", Type.GetType("System.String"))
            .Columns.Add("DataSourceDesc", Type.GetType("System.String"))
            .Columns.Add("DataFormat", Type.GetType("System.String"))
            .Columns.Add("DataFormatDesc", Type.GetType("System.String"))
            .Columns.Add("JrChangePLDivtoRE", GetType(String))
            .Columns.Add("JrExcludeAutoReversal", GetType(String))
        End With
    End Sub

    ''' <summary>
    ''' Returns True only when every expected caption matches. A single mismatch makes it False, but
    ''' checking continues, so every column that does match is still renamed. Only Tables(0) is
    ''' examined. Extra columns beyond index 8 are ignored. A DataSet with no tables returns True
    ''' without checking anything.
    ''' </summary>
    Private Function gf_ValidateExcelDEETempSetupColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            ' Assigning to the function name sets the return value. It starts as True so that any
            ' later mismatch or exception can flip it without an explicit Return.
            gf_ValidateExcelDEETempSetupColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        ' The shared helper renames columns 0 and 1 itself. If either fails, the
                        ' function returns False immediately and columns 2 onward are neither
                        ' checked nor renamed.
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                            Exit Function
                        End If

                        ' The comparison lowercases only the caption, so the expected literal must
                        ' already be lowercase. No Trim is done, so a header with a leading or
                        ' trailing space fails. If the loader never set Caption explicitly,
                        ' Caption follows ColumnName; renaming then changes the caption, and a
                        ' second validation of the same table would fail.
                        If .Columns.Item(2).Caption.ToString().ToLower() <> "data source" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "DataSourceDesc"
                        End If

                        If .Columns.Item(3).Caption.ToString().ToLower() <> "data format" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(3).ColumnName = "DataFormatDesc"
                        End If

                        ' The sheet column becomes PrimaryRptGrpEntityDesc, which differs from the
                        ' PrimaryRptGrpEntity column built in gf_BuildImportDataTable. It
                        ' therefore does not share a name with that column.
                        If .Columns.Item(4).Caption.ToString().ToLower() <> "primary rpt grp/entity" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(4).ColumnName = "PrimaryRptGrpEntityDesc"
                        End If

                        If .Columns.Item(5).Caption.ToString().ToLower() <> "secondary rpt grp/entity" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(5).ColumnName = "SecondaryRptGrpEntityDesc"
                        End If

                        If .Columns.Item(6).Caption.ToString().ToLower() <> "no of yr/qtr/period" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(6).ColumnName = "NoOfYrQtrPeriod"
                        End If

                        ' The expected caption includes the whole hint text in the header, quotes
                        ' and parentheses included. A header without the "(y is 'yes', blank is
                        ' 'no')" suffix does not match.
                        If .Columns.Item(7).Caption.ToString().ToLower() <> "current yr data only (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(7).ColumnName = "CurrentYrDataOnly"
                        End If

                        If .Columns.Item(8).Caption.ToString().ToLower() <> "latest on the left (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEETempSetupColumnName = False
                        Else
                            .Columns.Item(8).ColumnName = "LatestOnTheLeft"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' This is reached, for example, when the sheet has fewer than nine columns and
            ' Columns.Item throws for a missing index. Columns renamed before the exception keep
            ' their new names.
            gf_ValidateExcelDEETempSetupColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' This is the common check for every sheet type. Column 0 must be the template setup code and
    ''' column 1 its description or worksheet name. Both are checked even if the first fails, and a
    ''' matching one is renamed regardless. A sheet with fewer than two columns throws into the
    ''' Catch and returns False.
    ''' </summary>
    Private Function gf_ValidateExcelDEEFirstTwoColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEEFirstTwoColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If .Columns.Item(0).Caption.ToString().ToLower() <> "dene template setup code" Then
                            gf_ValidateExcelDEEFirstTwoColumnName = False
                        Else
                            .Columns.Item(0).ColumnName = "TemptSetupCode"
                        End If

                        If .Columns.Item(1).Caption.ToString().ToLower() <> "dene template setup description / worksheet name" Then
                            gf_ValidateExcelDEEFirstTwoColumnName = False
                        Else
                            .Columns.Item(1).ColumnName = "TemptSetupDesc"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelDEEFirstTwoColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Budget sheets need at least five columns: the shared two, followed by the budget plan and
    ''' the two "jr for actual result" columns. The resulting names match those added to
    ''' dtblDEEBudget.
    ''' </summary>
    Private Function gf_ValidateExcelDEEBudgetColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEEBudgetColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEEBudgetColumnName = False
                            Exit Function
                        End If

                        ' The rename only happens on an exact lowercase match. "Budget Plan" in
                        ' any letter case passes, but "Budget  Plan" with a double space does not.
                        If .Columns.Item(2).Caption.ToString().ToLower() <> "budget plan" Then
                            gf_ValidateExcelDEEBudgetColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "BudgetPlan"
                        End If

                        If .Columns.Item(3).Caption.ToString().ToLower() <> "jr for actual result 1" Then
                            gf_ValidateExcelDEEBudgetColumnName = False
                        Else
                            .Columns.Item(3).ColumnName = "BudgetJrActual1"
                        End If

                        If .Columns.Item(4).Caption.ToString().ToLower() <> "jr for actual result 2" Then
                            gf_ValidateExcelDEEBudgetColumnName = False
                        Else
                            .Columns.Item(4).ColumnName = "BudgetJrActual2"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelDEEBudgetColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Segment sheets need at least five columns. Indices 2 to 4 must read "segment type",
    ''' "segment" and "segment listing", and they are renamed to the dtblDEESegment column names.
    ''' </summary>
    Private Function gf_ValidateExcelDEESegmentColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEESegmentColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEESegmentColumnName = False
                            Exit Function
                        End If

                        If .Columns.Item(2).Caption.ToString().ToLower() <> "segment type" Then
                            gf_ValidateExcelDEESegmentColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "SegmentType"
                        End If

                        ' This is an exact comparison, not a prefix test. "segment listing" in
                        ' column 3 fails this check even though it begins with "segment".
                        If .Columns.Item(3).Caption.ToString().ToLower() <> "segment" Then
                            gf_ValidateExcelDEESegmentColumnName = False
                        Else
                            .Columns.Item(3).ColumnName = "Segment"
                        End If

                        If .Columns.Item(4).Caption.ToString().ToLower() <> "segment listing" Then
                            gf_ValidateExcelDEESegmentColumnName = False
                        Else
                            .Columns.Item(4).ColumnName = "SegmentListing"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelDEESegmentColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' NTFS sheets need at least four columns. The two template captions at indices 2 and 3 become
    ''' Notes_Main_Code and Notes_Main_Description.
    ''' </summary>
    Private Function gf_ValidateExcelDEENTFSColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEENTFSColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEENTFSColumnName = False
                            Exit Function
                        End If

                        If .Columns.Item(2).Caption.ToString().ToLower() <> "ntfs template code" Then
                            gf_ValidateExcelDEENTFSColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "Notes_Main_Code"
                        End If

                        If .Columns.Item(3).Caption.ToString().ToLower() <> "ntfs template description" Then
                            gf_ValidateExcelDEENTFSColumnName = False
                        Else
                            .Columns.Item(3).ColumnName = "Notes_Main_Description"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelDEENTFSColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Cash-flow sheets need at least twelve columns: the shared two, the method column at index 2,
    ''' and nine interco flags at indices 3 to 11. A sheet with only eleven columns throws on
    ''' Columns.Item(11) and returns False after renaming the earlier matches.
    ''' </summary>
    Private Function gf_ValidateExcelDEECFColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEECFColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEECFColumnName = False
                            Exit Function
                        End If

                        If .Columns.Item(2).Caption.ToString().ToLower() <> "cash flow method" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "CFMethod"
                        End If

                        ' The flag number in each caption is one less than the column index it
                        ' must occupy. For example, "cf interco 1" is expected at index 3 and "cf
                        ' interco 9" at index 11. Swapping two flag columns in the sheet fails
                        ' both checks.
                        If .Columns.Item(3).Caption.ToString().ToLower() <> "cf interco 1 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(3).ColumnName = "PrimaryIntercoCF1"
                        End If

                        If .Columns.Item(4).Caption.ToString().ToLower() <> "cf interco 2 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(4).ColumnName = "PrimaryIntercoCF2"
                        End If

                        If .Columns.Item(5).Caption.ToString().ToLower() <> "cf interco 3 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(5).ColumnName = "PrimaryIntercoCF3"
                        End If

                        If .Columns.Item(6).Caption.ToString().ToLower() <> "cf interco 4 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(6).ColumnName = "PrimaryIntercoCF4"
                        End If

                        If .Columns.Item(7).Caption.ToString().ToLower() <> "cf interco 5 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(7).ColumnName = "PrimaryIntercoCF5"
                        End If

                        If .Columns.Item(8).Caption.ToString().ToLower() <> "cf interco 6 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(8).ColumnName = "PrimaryIntercoCF6"
                        End If

                        If .Columns.Item(9).Caption.ToString().ToLower() <> "cf interco 7 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(9).ColumnName = "PrimaryIntercoCF7"
                        End If

                        If .Columns.Item(10).Caption.ToString().ToLower() <> "cf interco 8 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(10).ColumnName = "PrimaryIntercoCF8"
                        End If

                        If .Columns.Item(11).Caption.ToString().ToLower() <> "cf interco 9 (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEECFColumnName = False
                        Else
                            .Columns.Item(11).ColumnName = "PrimaryIntercoCF9"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelDEECFColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' InterCo sheets need at least three columns. The only section-specific header is the
    ''' exclude-group-journal flag at index 2.
    ''' </summary>
    Private Function gf_ValidateExcelDEEInterCoColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEEInterCoColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEEInterCoColumnName = False
                            Exit Function
                        End If

                        If .Columns.Item(2).Caption.ToString().ToLower() <> "exclude grp jr entry (y is 'yes', blank is 'no')" Then
                            gf_ValidateExcelDEEInterCoColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "InterCoExcludeGrpJr"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            gf_ValidateExcelDEEInterCoColumnName = False
        End Try
    End Function

    ''' <summary>
    ''' Journal sheets need at least four columns. Index 2 is the auto-reversal exclusion and index
    ''' 3 the prior-year SOPL/div change, which is the reverse of the column order in dtblDEEJr.
    ''' </summary>
    Private Function gf_ValidateExcelDEEJrColumnName(ByRef lExcelDataset As DataSet) As Boolean
        Try
            gf_ValidateExcelDEEJrColumnName = True
            With lExcelDataset
                If .Tables.Count > 0 Then
                    With .Tables.Item(0)
                        If gf_ValidateExcelDEEFirstTwoColumnName(lExcelDataset) = False Then
                            gf_ValidateExcelDEEJrColumnName = False
                            Exit Function
                        End If

                        ' ChrW(160) is the non-breaking space. The expected caption has
                        ' non-breaking spaces on both sides of "is", while every other space is an
                        ' ordinary one. A header typed with ordinary spaces there does not match,
                        ' and ToLower does not change these characters.
                        If .Columns.Item(2).Caption.ToString().ToLower() <> "excl jr and its auto reversal jr (y is 'yes', blank" & ChrW(160) & "is" & ChrW(160) & "'no')" Then
                            gf_ValidateExcelDEEJrColumnName = False
                        Else
                            .Columns.Item(2).ColumnName = "JrExcludeAutoReversal"
                        End If

                        ' This caption uses the same non-breaking spaces around "is" as the
                        ' previous one, so both journal headers must carry them to be renamed.
                        If .Columns.Item(3).Caption.ToString().ToLower() <> "change pre yr sopl/div to re (y is 'yes', blank" & ChrW(160) & "is" & ChrW(160) & "'no')" Then
                            gf_ValidateExcelDEEJrColumnName = False
                        Else
                            .Columns.Item(3).ColumnName = "JrChangePLDivtoRE"
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            ' Any exception, including a missing column index, returns False. Columns already
            ' renamed earlier in this function or by the shared first-two helper keep their new
            ' names.
            gf_ValidateExcelDEEJrColumnName = False
        End Try
    End Function

End Class
