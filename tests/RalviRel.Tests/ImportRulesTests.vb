''' <summary>
''' Pins the messages and outcomes of the Excel import validations for several setup and journal
''' imports. Public validators are called with a column letter, row code and error type, and each
''' must append one row to a log built by NewErrorLog. Non-public sheet validators are reached by
''' reflection and given a DataSet shaped like the sheet. They return False and log a column when a
''' value breaks a rule, or True with an empty log when every row passes.
''' </summary>
Public Class ImportRulesTests

    ''' <summary>
    ''' Every log starts with ColumnIndex, RowCode and ErrorMsg. Tests whose validator is given a
    ''' worksheet name also add OriWorksheet through sExtraColumns.
    ''' </summary>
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

        ' The arguments run: log, column letter, row code, error type as text, field name,
        ' worksheet and checkbox label. The expected message names the same checkbox as the last
        ' argument.
        pclsAutomationCOA.ps_ImportCOAExcelValidation(dt, "C", "5", CStr(eCOATrain.Required), "cash flow sub category", "Sheet1", "Insert Sub Category")

        Assert.Equal("C", dt.Rows(0)("ColumnIndex"))
        Assert.Equal("This cash flow sub category code or description doesn’t exists in system.Please tick Insert Sub Category checkbox if you wish to insert this data", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub OlderCallsWithoutWorksheetStillLogTheError()
        Dim dt As DataTable = NewErrorLog()
        Dim pclsAutomationCOA As New clsAutomationCOA

        ' Only five arguments are passed, with no worksheet or label. CType(0, String) passes the
        ' type as "0", and the message is the field name followed by "is missing".
        pclsAutomationCOA.ps_ImportCOAExcelValidation(dt, "A", "2", CType(0, String), "SOCIE main category code")

        Assert.Equal("SOCIE main category code is missing", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub ZeroPeriodsInDataExtractTemplateIsRejectedAsZero()
        Dim dt As DataTable = NewErrorLog("OriWorksheet")
        Dim pclsAutomationEntReference As New clsAutomationEntReference

        ' The worksheet name "DEE Template" goes in as the fourth argument and the error type as
        ' the text of NoOfPeriodCannotBeZero. Only the message is checked.
        pclsAutomationEntReference.ps_ImportRefEntityExcelValidation(dt, "G", "4", "DEE Template", CStr(enumEntValErrorMsg.NoOfPeriodCannotBeZero), "")

        Assert.Equal("You are not allowed to define 0 on this field", dt.Rows(0)("ErrorMsg"))
    End Sub

    <Fact>
    Public Sub LinkedTelnodorWithSalesAdjustmentIsRejected()
        Dim dt As DataTable = NewErrorLog()
        Dim pclsImportJournalTool As New clsImportJournalTool

        ' ET_ADJ_MISSING is passed as an Integer, with "TELNODOR" as the transaction type
        ' argument. For that linked type, the message allows only 0 or a blank.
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
        ' Only the description " Opex" has a leading space, so the log must hold an entry for
        ' column B, where CategoryDesc sits.
        tbl.Rows.Add("C1", " Opex", "T1", "Tranx")

        ' The arguments are the sheet DataSet, the log and the worksheet name. Invoke returns the
        ' result boxed as an Object, so it is converted with CBool.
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

    <Fact>
    Public Sub SmallBalanceExclusionListDescriptionWithLeadingSpaceIsRejected()
        Dim dt As DataTable = NewErrorLog("OriWorksheet")
        Dim ds As New DataSet
        With ds.Tables.Add()
            .Columns.Add("ExclListCode")
            .Columns.Add("ExclListDesc")
            .Rows.Add("L1", " List One")
        End With
        Dim mi As Reflection.MethodInfo = GetType(clsAutomationSmallExclList).GetMethod("pf_ImportSmallBalExclListFirstTwoColExcelValidation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ' The 0 between the DataSet and the log is passed as given. The leading space in
        ' ExclListDesc must still fail validation and log column B.
        Dim blnValid As Boolean = CBool(mi.Invoke(New clsAutomationSmallExclList, New Object() {ds, 0, dt, "SmallBalExclList"}))

        Assert.False(blnValid)
        Assert.Equal("B", dt.Rows(0)("ColumnIndex"))
    End Sub

    <Fact>
    Public Sub ConvertingRuleRowForLowerCaseTbSheetNeedsNoOffsetCode()
        Dim dsExcel As New DataSet
        With dsExcel.Tables.Add()
            For Each sColumn As String In New String() {"worksheet_name", "original_acccode", "subsititue_debitbalcode", "subsititue_creditbalcode", "offset_acccode", "groupby_l4code"}
                .Columns.Add(sColumn)
            Next
            ' The sheet names the worksheet "tb" in lower case, while the known worksheet is "TB",
            ' and the offset code is blank. The test expects validation to pass with an empty log,
            ' so the name must match regardless of case and this row must need no offset code.
            .Rows.Add("tb", "A1", "A2", "A3", "", "No")
        End With
        Dim dsWorksheets As New DataSet
        With dsWorksheets.Tables.Add()
            .Columns.Add("WorksheetDescription")
            .Rows.Add("TB")
        End With
        Dim dsAccounts As New DataSet
        With dsAccounts.Tables.Add()
            .Columns.Add("AccSource")
            .Rows.Add("A1")
            .Rows.Add("A2")
            .Rows.Add("A3")
        End With
        Dim dtErrorLog As New DataTable
        For Each sColumn As String In New String() {"Index", "ErrorLink", "ErrorMsg"}
            dtErrorLog.Columns.Add(sColumn)
        Next
        ' dtWorking has the same headings as the sheet, but in mixed case, and is passed last to
        ' the validator.
        Dim dtWorking As New DataTable
        For Each sColumn As String In New String() {"Worksheet_Name", "Original_AccCode", "Subsititue_DebitBalCode", "Subsititue_CreditBalCode", "Offset_AccCode", "GroupBy_L4Code"}
            dtWorking.Columns.Add(sColumn)
        Next
        Dim mi As Reflection.MethodInfo = GetType(clsConvertingRuleSetupBatch).GetMethod("gf_ImportFromExcelValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Dim blnValid As Boolean = CBool(mi.Invoke(New clsConvertingRuleSetupBatch, New Object() {dsExcel, dsWorksheets, dtErrorLog, dsAccounts, dtWorking}))

        Assert.True(blnValid)
        Assert.Equal(0, dtErrorLog.Rows.Count)
    End Sub

    <Fact>
    Public Sub JournalReversalReminderAcceptsShortNoAnswers()
        Dim dt As DataTable = NewErrorLog()
        Dim ds As New DataSet
        With ds.Tables.Add()
            For Each sColumn As String In New String() {"JournalNo", "SubGroup", "Entity", "AggregateGroupCode", "AggregateEntityCode", "AggregateCode2", "ReversalReminder", _
                                                        "COA_Code", "Description", "Debit", "Credit", "BizSeg", "CustLoc", "AssetsLoc", "Remarks"}
                .Columns.Add(sColumn)
            Next
            ' The reversal reminder answers "n" and "F" are short forms that must pass as no. The
            ' debit of 150 on JV1 and the credit of 150 on JV2 are the only amounts.
            .Rows.Add("JV1", "", "E1", "", "A1", "AC2", "n", "1000", "Cash", "150", "", "", "", "", "")
            .Rows.Add("JV2", "", "E1", "", "A1", "AC2", "F", "2000", "Loan", "", "150", "", "", "", "")
        End With
        Dim dtTempCheck As New DataTable
        dtTempCheck.Columns.Add("JournalNo")
        Dim mi As Reflection.MethodInfo = GetType(clsImportJournalTool).GetMethod("pf_ImportJournalExcelValidation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        ' dtTempCheck has only a JournalNo column and is passed as the fourth argument.
        Dim blnValid As Boolean = CBool(mi.Invoke(New clsImportJournalTool, New Object() {ds, dt, "Import_Journal", dtTempCheck}))

        Assert.True(blnValid)
        Assert.Equal(0, dt.Rows.Count)
    End Sub

    <Fact>
    Public Sub XbrlExceptionCategorySheetWithItsHeadingsIsAccepted()
        Dim ds As New DataSet
        With ds.Tables.Add()
            For Each sColumn As String In New String() {"ObreRix source", "XBRL Taxonomy Linkage Code", "XBRL Taxonomy Linkage Description", "Name of Group/Entity", _
                                                        "Exception (Category) XBRL Worksheet Code", "Exception (Category) XBRL Worksheet Description", _
                                                        "Exception (Category) XBRL Category Code", "Exception (Category) XBRL Category Description"}
                .Columns.Add(sColumn)
            Next
            .Rows.Add("ObreRix", "L1", "Linkage", "Entity One", "W1", "Worksheet", "C1", "Category")
        End With

        ' The eight headings must be recognised as the exception category sheet. After success the
        ' fifth column is renamed, so it reads XBRLWorksheetCode afterwards.
        Assert.True(New clsAutomationXBRLNotes().gf_ValidateExceptionColExcelColumnName(ds))
        Assert.Equal("XBRLWorksheetCode", ds.Tables(0).Columns(4).ColumnName)
    End Sub

End Class
