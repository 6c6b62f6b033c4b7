''' <summary>
''' Checks two trial balance conversion helpers: booking of a rounding difference and the offset
''' search of the advance converter. Each test builds its tables in memory, calls the class
''' directly, or by reflection for a non-public method, and asserts on the returned flag and the
''' rows.
''' </summary>
Public Class FormatTBTests

    <Fact>
    Public Sub TbConverterBooksRoundingDifferenceWithinThresholdAsLastRow()
        Dim ds As New DataSet
        Dim dt As DataTable = ds.Tables.Add("ImportTable")
        dt.Columns.Add("COA", GetType(String))
        dt.Columns.Add("Level4", GetType(String))
        dt.Columns.Add("Debit", GetType(Double))
        dt.Columns.Add("Credit", GetType(Double))
        dt.Rows.Add("1000", "Cash", 100.01, 0)
        dt.Rows.Add("2000", "Loan", 0, 100.004)
        Dim iRoundingRow As Integer
        Dim sError As String = ""
        Dim iErrorType As Integer

        ' Worked case: credit 100.004 rounds to 100.00 while debit stays 100.01. Debits then lead
        ' by 0.01, which lies inside the 10 and -10 bounds, so a third row under RD01 takes 0.01
        ' as credit. iRoundingRow comes back as 3, the row count after the append.
        Dim blnBooked As Boolean = New clsTrxFormatTB().gf_RoundingDiffComputation(ds, "RD01", "Rounding", iRoundingRow, 10, -10, sError, iErrorType)

        Assert.True(blnBooked)
        Assert.Equal(3, iRoundingRow)
        Assert.Equal("RD01", dt.Rows(2)("COA"))
        Assert.Equal(0.01, CDbl(dt.Rows(2)("Credit")), 6)
        Assert.Equal(100.0, CDbl(dt.Rows(1)("Credit")), 6)
    End Sub

    <Fact>
    Public Sub AdvanceTbConverterOffsetSearchTakesAWorksheetNameWithAnApostrophe()
        Dim dsRule As New DataSet
        With dsRule.Tables.Add()
            For Each sColumn As String In New String() {"ConvertingRuleCode", "WorksheetDescription", "Ori_AccCode", "DebitAccCode", "CreditAccCode", "RevisedAccCode"}
                .Columns.Add(sColumn)
            Next
            ' The worksheet name holds an apostrophe and goes in unchanged as the fourth argument,
            ' so the search has to match it as plain text. Ori_AccCode 1000 is the COA on the
            ' single Excel row.
            .Rows.Add("R1", "Debtors' Ledger", "1000", "1000", "2000", "1000")
        End With
        Dim dsExcel As New DataSet
        With dsExcel.Tables.Add()
            .Columns.Add("COA")
            .Columns.Add("Desc")
            .Columns.Add("Debit", GetType(Double))
            .Columns.Add("Credit", GetType(Double))
            .Rows.Add("1000", "Trade debtors", 50.0, 0.0)
        End With
        Dim mi As Reflection.MethodInfo = GetType(clsTrxAdvanceTBConveter).GetMethod("gf_FindRevisedOffset", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Dim blnDone As Boolean = CBool(mi.Invoke(New clsTrxAdvanceTBConveter, New Object() {dsRule, New DataSet, dsExcel, "Debtors' Ledger", "1"}))

        Assert.True(blnDone)
    End Sub

End Class
