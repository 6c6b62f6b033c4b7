' Builds and drives a grid for repairing consolidated year-to-date summary figures for the current
' GroupId. The two-argument-free overload of gf_IntializeForm lays out 16 named columns, several
' of them hidden key columns. The overload taking the Fix All button fills one grid row per row of
' the first table returned by Movement_CYTDConsoleSumFixTool. gf_SaveRecord then reads the hidden
' keys of one chosen row and passes them to Movement_ReCompute_YTDConSumFix. The layout must be
' built before loading or saving, because both later steps address cells by the column names it
' assigns. Exceptions are routed to gclsError.gf_ErrorHandler rather than thrown to the caller.
Option Explicit On
Imports FMergeBusiness
Imports DrateTix.FMerge_DataGridViewEntry
Public Class clsYTDConSumFixBatch
    Inherits clsData

#Region "Initialize Form"


    Public Overrides Function gf_IntializeForm() As Boolean
    End Function

#End Region

#Region "Datagridview related"


    ''' <summary>this method is used to Initialize the data grid view layout.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry) As Boolean
        Dim objDCol As DataGridViewButtonColumn
        Try
            ' The button column is built before the grid is cleared and is inserted last, at index
            ' 15. With UseColumnTextForButtonValue set, every row shows the same "Fix" caption.
            ' The empty DataPropertyName means no data field fills it.
            objDCol = New DataGridViewButtonColumn()
            With objDCol
                .HeaderText = "Fix"
                .Text = "Fix"
                .UseColumnTextForButtonValue = True
                .DataPropertyName = ""
            End With

            With dgDetailEntry

                ' Clearing both columns and rows makes the layout repeatable, so calling this
                ' again rebuilds the same 16 columns instead of appending duplicates.
                .Columns.Clear()
                .Rows.Clear()


                ' The Name given to each column is the key that the loader and gf_SaveRecord use
                ' in Cells(...). Renaming a column here breaks those lookups at run time. Hidden
                ' columns (SubGroupCode, EntityCode, Fin_Year_Code, Fin_Period_Code, StartDate)
                ' carry keys that the user never sees.
                .Columns.Insert(0, New DataGridViewTextBoxColumn)
                .Columns(0).HeaderText = "SubGroupCode"
                .Columns(0).Name = "SubGroupCode"
                .Columns(0).Visible = False

                .Columns.Insert(1, New DataGridViewTextBoxColumn)
                .Columns(1).HeaderText = "Sub Group"
                .Columns(1).Name = "SubGroup"
                .Columns(1).ReadOnly = True

                .Columns.Insert(2, New DataGridViewTextBoxColumn)
                .Columns(2).HeaderText = "EntityCode"
                .Columns(2).Name = "EntityCode"
                .Columns(2).Visible = False

                .Columns.Insert(3, New DataGridViewTextBoxColumn)
                .Columns(3).HeaderText = "Entity"
                .Columns(3).Name = "Entity"
                .Columns(3).ReadOnly = True

                .Columns.Insert(4, New DataGridViewTextBoxColumn)
                .Columns(4).HeaderText = "Fin_Year_Code"
                .Columns(4).Name = "Fin_Year_Code"
                .Columns(4).Visible = False


                .Columns.Insert(5, New DataGridViewTextBoxColumn)
                .Columns(5).HeaderText = "Fiscal Year"
                .Columns(5).Name = "FiscalYear"
                .Columns(5).ReadOnly = True


                .Columns.Insert(6, New DataGridViewTextBoxColumn)
                .Columns(6).HeaderText = "Fin_Period_Code"
                .Columns(6).Name = "Fin_Period_Code"
                .Columns(6).Visible = False

                .Columns.Insert(7, New DataGridViewTextBoxColumn)
                .Columns(7).HeaderText = "StartDate"
                .Columns(7).Name = "StartDate"
                .Columns(7).Visible = False

                .Columns.Insert(8, New DataGridViewTextBoxColumn)
                .Columns(8).HeaderText = "COA L4 Code"
                .Columns(8).Name = "COA_Code"
                ' Column Tag only labels the column with "Fin_COA_Code". The per-row Fin_COA_Code
                ' value is placed on each cell's Tag by the loader, and gf_SaveRecord reads it
                ' back from there.
                .Columns(8).Tag = "Fin_COA_Code"
                .Columns(8).ReadOnly = True


                .Columns.Insert(9, New DataGridViewTextBoxColumn)
                .Columns(9).HeaderText = "COA L4 Description"
                .Columns(9).Tag = "Fin_COA_Code"
                .Columns(9).Name = "Level4"
                .Columns(9).ReadOnly = True

                'General Records
                .Columns.Insert(10, New FMerge_NumberBox())
                .Columns(10).HeaderText = "System Amount"
                .Columns(10).Name = "SysAmt"
                .Columns(10).ReadOnly = True

                .Columns.Insert(11, New FMerge_NumberBox())
                .Columns(11).HeaderText = "Recompute Amount"
                .Columns(11).Name = "RecomputeAmt"
                .Columns(11).ReadOnly = True

                .Columns.Insert(12, New FMerge_NumberBox())
                .Columns(12).HeaderText = "Variance"
                .Columns(12).Name = "Variance"
                .Columns(12).ReadOnly = True

                .Columns.Insert(13, New ProgressColumn())
                .Columns(13).HeaderText = "Progress"
                .Columns(13).Name = "Progress"
                .Columns(13).ReadOnly = True

                .Columns.Insert(14, New FMerge_TextBox())
                .Columns(14).HeaderText = "Status"
                .Columns(14).Name = "Status"
                .Columns(14).ReadOnly = True

                .Columns.Insert(15, objDCol)
                .Columns(15).Name = "Fix"

                ' Widths are set by name only for visible columns. Hidden columns keep their
                ' default width.
                .RowHeadersVisible = False

                .Columns("SubGroup").Width = 120
                .Columns("Entity").Width = 120
                .Columns("FiscalYear").Width = 60
                .Columns("COA_Code").Width = 80
                .Columns("Level4").Width = 120

                .Columns("SysAmt").Width = 90
                .Columns("RecomputeAmt").Width = 90
                .Columns("Variance").Width = 80
                .Columns("Progress").Width = 70
                .Columns("Status").Width = 140
                .Columns("Fix").Width = 30


            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>this method loads the rows to be fixed into the data grid view.
    ''' </summary>
    ''' <param name="dgDetailEntry">datagridview object</param>
    ''' <param name="btnFixAll">btn FixAll object</param>
    Public Overloads Function gf_IntializeForm(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef btnFixAll As Button) As Boolean
        Dim sProcName As String
        Dim objParameter As SqlClient.SqlParameter
        Dim ds As DataSet
        Dim i As Integer
        Dim dAmt As Double
        Try
            ' The Fix All button is disabled first and re-enabled only when the first result table
            ' has rows. It therefore stays disabled on an empty result, on a missing table, or
            ' after an exception.
            btnFixAll.Enabled = False
            ' Rows are cleared so that the grid row added in each loop pass has the same index i
            ' as the source DataRow, which the Rows(i) lookups depend on.
            dgDetailEntry.Rows.Clear()
            sProcName = "Movement_CYTDConsoleSumFixTool"
            ds = New DataSet
            objParameter = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            objParameter.Value = MyBase.GroupId
            ' GroupId from the base class is the only filter sent to the procedure. Only Tables(0)
            ' of the returned DataSet is read.
            ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sProcName, objParameter)

            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            btnFixAll.Enabled = True
                            For i = 0 To .Rows.Count - 1
                                dgDetailEntry.Rows.Add()
                                dgDetailEntry.Rows(i).Cells("SubGroupCode").Value = .Rows(i)("SubGroupCode")
                                dgDetailEntry.Rows(i).Cells("SubGroup").Value = .Rows(i)("SubGroup")
                                dgDetailEntry.Rows(i).Cells("EntityCode").Value = .Rows(i)("EntityCode")
                                dgDetailEntry.Rows(i).Cells("Entity").Value = .Rows(i)("Entity")
                                dgDetailEntry.Rows(i).Cells("Fin_Year_Code").Value = .Rows(i)("Fin_Year_Code")
                                dgDetailEntry.Rows(i).Cells("FiscalYear").Value = .Rows(i)("FiscalYear")
                                dgDetailEntry.Rows(i).Cells("Fin_Period_Code").Value = .Rows(i)("Fin_Period_Code")
                                dgDetailEntry.Rows(i).Cells("StartDate").Value = .Rows(i)("StartDate")
                                dgDetailEntry.Rows(i).Cells("COA_Code").Value = .Rows(i)("COA_Code")
                                ' Fin_COA_Code is not shown. It is stored as the Tag of both the
                                ' COA_Code and Level4 cells, and gf_SaveRecord sends the COA_Code
                                ' Tag as @Fin_COA_Code.
                                dgDetailEntry.Rows(i).Cells("COA_Code").Tag = .Rows(i)("Fin_COA_Code")
                                dgDetailEntry.Rows(i).Cells("Level4").Value = .Rows(i)("Level4")
                                dgDetailEntry.Rows(i).Cells("Level4").Tag = .Rows(i)("Fin_COA_Code")
                                dAmt = 0.0
                                ' Each amount field is passed through IsDBNumberNull before the
                                ' values are added. Example: YearlyForexAmt 100 and
                                ' YearlyForexImportAmt 25 give 125. That total is formatted by
                                ' clsExtended.FormatNumber with False and stored in SysAmt.
                                dAmt = (IsDBNumberNull(.Rows(i)("YearlyForexAmt")) + IsDBNumberNull(.Rows(i)("YearlyForexImportAmt")))
                                dgDetailEntry.Rows(i).Cells("SysAmt").Value = clsExtended.FormatNumber(dAmt, False)
                                dAmt = 0.0
                                ' RecomputeAmt is the same kind of sum built from the ComputeForex
                                ' fields, so the grid shows both totals side by side.
                                dAmt = (IsDBNumberNull(.Rows(i)("ComputeForexAmt")) + IsDBNumberNull(.Rows(i)("ComputeForexImportAmt")))
                                dgDetailEntry.Rows(i).Cells("RecomputeAmt").Value = clsExtended.FormatNumber(dAmt, False)
                                dAmt = 0.0
                                ' Variance is taken directly from TotalVarianceAmt rather than
                                ' being computed here from the two totals above.
                                dAmt = (IsDBNumberNull(.Rows(i)("TotalVarianceAmt")))
                                dgDetailEntry.Rows(i).Cells("Variance").Value = clsExtended.FormatNumber(dAmt, False)
                                ' Each loaded row starts with Progress 0 and an empty Status.
                                dgDetailEntry.Rows(i).Cells("Progress").Value = 0
                                dgDetailEntry.Rows(i).Cells("Status").Value = ""
                            Next
                        Else
                            ' An empty first table produces the NoErrorFound resource message as
                            ' an information box instead of an error.
                            gclsError.gf_ErrorHandler(gclsError.resourcesError.GetString("NoErrorFound"), MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function
    ''' <summary>this method will be used to update the fix of data grid view data.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef dgDetailEntry As FMerge_DataGridViewEntry, ByRef iRowIndex As Integer) As Boolean
        Dim sProcName As String
        Dim objGrpParam, objSubGroupParam, objEntityParam, objFinParam, objCOAParam As SqlClient.SqlParameter
        Dim sSubGroup, sEntity, sFinancialYear, sNew As String
        Try
            ' The "0" defaults are what gets sent when the grid has no rows, because the block
            ' below is skipped in that case.
            sNew = "0"
            sSubGroup = "0"
            sEntity = "0"
            sFinancialYear = "0"
            With dgDetailEntry
                If .Rows.Count > 0 Then
                    ' iRowIndex must be a valid row index whenever rows exist. An out-of-range
                    ' index throws, is reported by the Catch block, and makes the method return
                    ' False without calling the procedure.
                    With .Rows(iRowIndex)
                        ' The variables are filled in this order: sNew holds SubGroupCode,
                        ' sSubGroup holds EntityCode, sEntity holds Fin_Year_Code, and
                        ' sFinancialYear holds the COA_Code cell's Tag (the Fin_COA_Code that the
                        ' loader stored). The parameter assignments below follow the same mapping.
                        sNew = .Cells("SubGroupCode").Value
                        sSubGroup = .Cells("EntityCode").Value
                        sEntity = .Cells("Fin_Year_Code").Value
                        sFinancialYear = .Cells("COA_Code").Tag

                    End With
                End If
            End With
            sProcName = "Movement_ReCompute_YTDConSumFix"
            ' All five parameters are declared Int, while the values assigned are strings read
            ' from grid cells. They are converted to Int when the command runs, so a cell value
            ' that is not numeric fails at execution and lands in the Catch block.
            objGrpParam = New SqlClient.SqlParameter("@GroupCode", SqlDbType.Int)
            objSubGroupParam = New SqlClient.SqlParameter("@SubGroupCode", SqlDbType.Int)
            objEntityParam = New SqlClient.SqlParameter("@EntityCode", SqlDbType.Int)
            objFinParam = New SqlClient.SqlParameter("@Fin_Year_Code", SqlDbType.Int)
            objCOAParam = New SqlClient.SqlParameter("@Fin_COA_Code", SqlDbType.Int)
            objGrpParam.Value = GroupId
            objSubGroupParam.Value = sNew
            objEntityParam.Value = sSubGroup
            objFinParam.Value = sEntity
            objCOAParam.Value = sFinancialYear
            ' True is returned only after the procedure call completes without throwing. Any
            ' exception is reported through gclsError and yields False.
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProcName, objGrpParam, objSubGroupParam, objEntityParam, objFinParam, objCOAParam)
            Return True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

#End Region

#Region "Unused Function"
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function


    Public Overrides Function gf_Validate() As Boolean

    End Function
#End Region


End Class
