' Builds the column layouts of the goodwill report tables that the class keeps as fields, one With
' block per table, so later steps can fill and read rows by column name. Each table starts with
' Header (or RowNo), AccCode and FinCOACode and includes an Amount column. Amounts are typed
' Decimal, while rates and percentages are typed String. Datatable must run once, before any row
' is added, on table instances that already exist. A second call on the same tables raises a
' duplicate column name error from the DataColumnCollection.
Partial Public Class clsTrxGoodwillScheduleMain : Inherits clsData

    Public Sub Datatable()
        With dtGW
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            .Columns.Add("TB_Amount", GetType(Decimal))
            ' Rate and Percentage are strings, so arithmetic on them needs parsing first, while
            ' TB_Amount and Amount can be summed directly as Decimal.
            .Columns.Add("Rate", GetType(String))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
        End With

        With dtPiecemealGW
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            .Columns.Add("TB_Amount", GetType(Decimal))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
        End With

        With dtGW2
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            ' PTB_Amount and TB_Amount give each row two trial-balance figures side by side, and
            ' Condition is a free text column rather than a typed flag.
            .Columns.Add("PTB_Amount", GetType(Decimal))
            .Columns.Add("TB_Amount", GetType(Decimal))
            .Columns.Add("Condition", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
        End With

        With dtGW3
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            ' DispTB_Amount and AcqTB_Amount share one row, and GroupType is a text key by which
            ' rows of this table can be grouped.
            .Columns.Add("DispTB_Amount", GetType(Decimal))
            .Columns.Add("AcqTB_Amount", GetType(Decimal))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
            .Columns.Add("GroupType", GetType(String))
        End With

        With dtGW4
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            .Columns.Add("PTB_Amount", GetType(Decimal))
            .Columns.Add("TB_Amount", GetType(Decimal))
            ' CRate and PRate are both text columns like Percentage, so they must be parsed before
            ' use in any calculation.
            .Columns.Add("CRate", GetType(String))
            .Columns.Add("PRate", GetType(String))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
        End With

        With dtGW5
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            .Columns.Add("DispTB_Amount", GetType(Decimal))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
        End With

        With dtGW8
            .Columns.Add("Header", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            ' Each account row carries three trial-balance amounts: PrevTB, PieceTB and CurTB.
            ' Each has a closing rate, and PieceTB and CurTB also have an average rate.
            .Columns.Add("PrevTB", GetType(Decimal))
            .Columns.Add("PieceTB", GetType(Decimal))
            .Columns.Add("CurTB", GetType(Decimal))
            .Columns.Add("PrevClosingRate", GetType(String))
            .Columns.Add("PieceClosingRate", GetType(String))
            ' Rows are read and written by this exact column name string, so it must be kept
            ' spelled as it is here.
            .Columns.Add("PieceAvrageRate", GetType(String))
            .Columns.Add("CurClosingRate", GetType(String))
            .Columns.Add("CurAverageRate", GetType(String))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
        End With

        With dtblGW9
            .Columns.Add("Header", GetType(String))
            .Columns.Add("HeaderDesc", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("JournalDate", GetType(String))
            .Columns.Add("AccountDesc", GetType(String))
            ' JournalAmount, Amount and Variance are Decimal, but JournalDate is a String, so any
            ' sort on it orders the text rather than the dates.
            .Columns.Add("JournalAmount", GetType(Decimal))
            .Columns.Add("Amount", GetType(Decimal))
            .Columns.Add("Variance", GetType(Decimal))
            ' BorderStyle is a text column that carries a style value for each row alongside its
            ' figures.
            .Columns.Add("BorderStyle", GetType(String))
            .Columns.Add("GroupType", GetType(String))
            .Columns.Add("GroupDesc", GetType(String))
        End With

        With dtGW10
            ' RowNo takes the place of Header as the leading column, and RowOption adds a further
            ' text value for each row.
            .Columns.Add("RowNo", GetType(String))
            .Columns.Add("AccCode", GetType(String))
            .Columns.Add("FinCOACode", GetType(String))
            .Columns.Add("DispTB_Amount", GetType(Decimal))
            .Columns.Add("AcqTB_Amount", GetType(Decimal))
            .Columns.Add("Percentage", GetType(String))
            .Columns.Add("Amount", GetType(Decimal))
            .Columns.Add("RowOption", GetType(String))
            .Columns.Add("GroupType", GetType(String))
        End With
    End Sub

End Class
