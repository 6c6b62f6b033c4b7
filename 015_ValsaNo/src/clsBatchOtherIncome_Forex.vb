' Prepares the batch grid and batch-name lookup for the forex other-income screen.
' gf_dgvInitialize runs a stored procedure for the current group, binds its first table to the
' grid, and replaces or inserts columns at fixed positions to add lookup, checkbox, progress and
' status columns. It then copies code and name pairs from the result into the unbound lookup cells
' and points the batch combo at the batch names for this group and screen. The overridden record
' methods have empty bodies.
Imports DrateTix
Imports RalviRel
Imports FMergeBusiness
Imports System.Data.SqlClient
Imports System.Windows.Forms

Public Class clsBatchOtherIncome_Forex
    Inherits clsData

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' The result table must contain EntityCode and InvestingCode columns. If either is missing,
    ''' Columns(name) yields Nothing and setting Visible throws. Later steps address columns by
    ''' position, so the procedure's column order matters.
    ''' </summary>
    Public Function gf_dgvInitialize(ByRef dgvDetails As DrateTix.FMerge_DataGridViewEntry, _
                                     ByRef cboBatch As DrateTix.FMerge_LookUp) As Boolean
        Dim dtHoldCompInfo As DataSet
        Dim strSQL As String
        Dim ParentGroupParam As SqlParameter
        Dim BatchTypeParam As SqlParameter
        Dim FinPeriodCode As SqlParameter
        Dim i As Integer

        strSQL = "Finproc_M_Entity_FormulaBasedInsert"
        ParentGroupParam = New SqlParameter("@GroupCode", SqlDbType.Int)
        BatchTypeParam = New SqlParameter("@BatchType", SqlDbType.Int)
        FinPeriodCode = New SqlParameter("@FinPeriodCode", SqlDbType.Int)

        ParentGroupParam.Value = FMergeBusiness.clsData.GroupId
        BatchTypeParam.Value = 1
        FinPeriodCode.Value = 0

        dtHoldCompInfo = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strSQL, ParentGroupParam, BatchTypeParam, FinPeriodCode)

        With dgvDetails
            ' Clearing the grid first stops custom columns inserted by an earlier call from
            ' building up when the grid is rebound.
            .Columns.Clear()
            .DataSource = dtHoldCompInfo.Tables(0)
            .Refresh()

            .Columns("EntityCode").Visible = False
            .Columns("InvestingCode").Visible = False

            ' Column 1 is swapped for a lookup column at the same index. Because the remove and
            ' insert cancel out, index 3 below still points to the fourth result column.
            .Columns.RemoveAt(1)
            .Columns.Insert(1, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(1).HeaderText = "Entity"
            .Columns(1).Tag = "Fin_Entity_Main_Code"
            ' Width scales with the header length. "Entity" has 6 characters, so 6 × 30 gives 180
            ' pixels.
            .Columns(1).Width = Len(.Columns(1).HeaderText) * 30
            .Columns(1).Name = "Entity"

            .Columns.RemoveAt(3)
            .Columns.Insert(3, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(3).HeaderText = "Holding Company"
            .Columns(3).Tag = "Fin_Entity_Main_Code"
            ' "Holding Company" has 15 characters, so 15 × 30 gives 450 pixels.
            .Columns(3).Width = Len(.Columns(3).HeaderText) * 30
            .Columns(3).Name = "InvestingCompany"

            ' Inserting at positions 4 through 8 pushes any remaining bound columns to the right,
            ' after Select.
            .Columns.Insert(4, New DataGridViewCheckBoxColumn)
            .Columns(4).HeaderText = "Is Group?"
            .Columns(4).Tag = "IsGroup"

            .Columns(4).Width = Len(.Columns(4).HeaderText) * 20
            .Columns(4).Name = "IsGroup"
            .Columns(4).ReadOnly = False
            .Columns(4).Visible = False

            .Columns.Insert(5, New FMerge_DataGridViewEntry.LookupColumn)
            .Columns(5).HeaderText = "NCI % of Shareholding"
            .Columns(5).Tag = "Fin_Percentage_Code"
            .Columns(5).Width = Len(.Columns(5).HeaderText) * 13
            .Columns(5).Name = "ShareholdingPercentage"

            .Columns.Insert(6, New FMerge_DataGridViewEntry.ProgressColumn)
            .Columns(6).HeaderText = "Progress"
            .Columns(6).Name = "Progress"
            .Columns(6).Width = Len(.Columns(6).HeaderText) * 16
            .Columns(6).ReadOnly = True

            .Columns.Insert(7, New FMerge_DataGridViewEntry.FMerge_TextBox)
            .Columns(7).HeaderText = "Status"
            .Columns(7).Name = "Status"
            .Columns(7).Width = Len(.Columns(7).HeaderText) * 30
            .Columns(7).ReadOnly = True

            .Columns.Insert(8, New DataGridViewCheckBoxColumn)
            .Columns(8).HeaderText = "Select"
            .Columns(8).Width = Len(.Columns(8).HeaderText) * 10
            .Columns(8).Name = "Select"
            .Columns(8).ReadOnly = False

            ' The replacement columns are unbound, so values are copied by hand. This relies on
            ' grid row i matching table row i. Item 1 and Item 3 supply the shown names, while
            ' Item 0 and Item 2 supply the codes, which are kept in Tag.
            For i = 0 To dtHoldCompInfo.Tables(0).Rows.Count - 1
                .Rows(i).Cells(1).Value = dtHoldCompInfo.Tables(0).Rows(i).Item(1)
                .Rows(i).Cells(1).Tag = dtHoldCompInfo.Tables(0).Rows(i).Item(0)

                .Rows(i).Cells(3).Value = dtHoldCompInfo.Tables(0).Rows(i).Item(3)
                .Rows(i).Cells(3).Tag = dtHoldCompInfo.Tables(0).Rows(i).Item(2)
                ' Setting the hidden IsGroup cell to False gives it a definite value rather than
                ' Nothing.
                .Rows(i).Cells(4).Value = False

            Next

            .RowHeadersVisible = False
        End With

        cboBatch.ConnectionString = clsConnection.strConnection
        cboBatch.SetQuerry = "SELECT DISTINCT BatchName AS Description FROM Trx_OtherIncome_Default WITH (NOLOCK) "
        ' The group id is placed inside a quoted literal, and the W_Type filter limits batch names
        ' to this screen's records.
        cboBatch.WhereClause = "WHERE GroupCode='" & clsData.GroupId & "' AND W_Type='" & "W_BatchOtherIncome_ExchangeReserve" & "' "
        ' ReturnValue has to match the Description alias in the query above.
        cboBatch.ReturnValue = "Description"

    End Function


End Class
