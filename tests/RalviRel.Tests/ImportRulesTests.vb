Public Class ImportRulesTests

    Private Shared Function NewErrorLog(ParamArray sExtraColumns() As String) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("ColumnIndex")
        dt.Columns.Add("RowCode")
        dt.Columns.Add("ErrorMsg")
        For Each sColumn As String In sExtraColumns
            dt.Columns.Add(sColumn)
        Next
        Return dt
    End Function

    <Fact>
    Public Sub SubCategoryNotTickedAsksToTickTheInsertBox()
        Dim dt As DataTable = NewErrorLog()
        Dim pclsAutomationCOA As New clsAutomationCOA

        pclsAutomationCOA.ps_ImportCOAExcelValidation(dt, "C", "5", CStr(eCOATrain.Required), "cash flow sub category", "Sheet1", "Insert Sub Category")

        Assert.Equal("C", dt.Rows(0)("ColumnIndex"))
        Assert.Equal("This cash flow sub category code or description doesn’t exists in system.Please tick Insert Sub Category checkbox if you wish to insert this data", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub OlderCallsWithoutWorksheetStillLogTheError()
        Dim dt As DataTable = NewErrorLog()
        Dim pclsAutomationCOA As New clsAutomationCOA

        pclsAutomationCOA.ps_ImportCOAExcelValidation(dt, "A", "2", CType(0, String), "SOCIE main category code")

        Assert.Equal("SOCIE main category code is missing", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub ZeroPeriodsInDataExtractTemplateIsRejectedAsZero()
        Dim dt As DataTable = NewErrorLog("OriWorksheet")
        Dim pclsAutomationEntReference As New clsAutomationEntReference

        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(dt, "G", "4", "DEE Template", CStr(enumEntValErrorMsg.NoOfPeriodCannotBeZero), "")

        Assert.Equal("You are not allowed to define 0 on this field", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub LinkedTelnodorWithSalesAdjustmentIsRejected()
        Dim dt As DataTable = NewErrorLog()
        Dim pclsImportJournalTool As New clsImportJournalTool

        pclsImportJournalTool.ps_ImportJournalExcelValidation(dt, "F", "3", CInt(GS_ENUM_EXCEL_VALIDATION_TYPE.ET_ADJ_MISSING), "", "TELNODOR", "")

        Assert.Equal("This is the linked transaction type. You are just allowed to define 0 or leave blank on this fields", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub DcfCategoryDescriptionWithLeadingSpaceIsRejected()
        Dim dt As DataTable = NewErrorLog("OriWorksheet")
        Dim ds As New DataSet
        Dim tbl As DataTable = ds.Tables.Add()
        For Each sColumn As String In New String() {"CategoryCode", "CategoryDesc", "TranxDescCode", "TranxDesc"}
            tbl.Columns.Add(sColumn)
        Next
        tbl.Rows.Add("C1", " Opex", "T1", "Tranx")

        Dim args() As Object = {ds, dt, "DCF Category"}
        Dim bResult As Object = GetType(clsAutomationDCFCat).GetMethod("pf_ImportDCFCatExcelValidation", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(New clsAutomationDCFCat, args)

        Assert.False(CBool(bResult))
        Assert.Contains(dt.Rows.Cast(Of DataRow), Function(r) CStr(r("ColumnIndex")) = "B")
    End Sub

    <Fact>
    Public Sub RJEGroupDescriptionWithLeadingSpaceIsRejected()
        Dim dt As DataTable = NewErrorLog("OriWorksheet")
        Dim ds As New DataSet
        With ds.Tables.Add()
            .Columns.Add("RJEGroupCode")
            .Columns.Add("RJEGroupDesc")
            .Rows.Add("G1", " Group One")
        End With
        Dim mi As Reflection.MethodInfo = GetType(clsAutomationRJESetupGroup).GetMethod("pf_ImportRJEGroupExcelValidation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Dim blnValid As Boolean = CBool(mi.Invoke(New clsAutomationRJESetupGroup, New Object() {ds, dt, "RJE_Grouping"}))

        Assert.False(blnValid)
        Assert.Equal("B", dt.Rows(0)("ColumnIndex"))
        Assert.StartsWith("RJE Setup Grouping Description contains ""space"" in front", CStr(dt.Rows(0)("ErrorMsg")))
    End Sub

End Class
