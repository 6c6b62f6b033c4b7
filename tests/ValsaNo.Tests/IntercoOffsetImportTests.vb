''' <summary>
''' The interco balance/transaction import turns the year-to-date amounts of auto-rate P&amp;L rows
''' into movements by subtracting the earlier periods of the year, which it reads from the database.
''' </summary>
Public Class IntercoOffsetImportTests

    ''' <summary>
    ''' With no database here the earlier periods cannot be read: the conversion must fail rather
    ''' than keep the cumulative amount as the period's movement.
    ''' </summary>
    <Fact>
    Public Sub YtdConversionFailsWhenTheEarlierPeriodsCannotBeRead()
        Dim dt As New DataTable
        For Each sCol As String In {"EntityCode", "Entity", "IsReference", "SubGroupCode", "Fin_COA_Code", "Type", "Fin_Dealing_Entity_Code", "DealIsReference", "OffSetAmt", "CurrencyMethod", "Rate", "ManualRate", "LocalValue"}
            dt.Columns.Add(sCol)
        Next
        dt.Rows.Add("1", "Entity One", "No", "", "10", "PL", "2", "No", "1000", "1", "1.5", "No", "1500")
        Dim dtYTD As DataTable = dt.Clone()

        Using New MessageBoxCloser
            Assert.False(New ValsaNo.clsAutomationIntercoOffset().gf_InitializeYTDMov(dt, dtYTD, "5"))
        End Using
    End Sub

End Class
