' Checks what two set-up wizards hold once they open without a database. The new-company test
' clicks the wizard's Next button and then reads, by reflection, the template DataTables kept in
' private fields of the wizard's business object. It checks that each table has rows, the columns
' named for it, the segment industries, and detail rows for every cash flow header. The entity
' test shows the form and reads the configuration of its group and currency lookups and the short
' name limit.
Imports System.Reflection

''' <summary>
''' The new-company wizard copies its template into the new group, and the entity set-up wizard sets
''' up its lookups and grids when it opens.
''' </summary>
Public Class CompanyAndEntitySetupTests

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    <Fact>
    Public Sub CreatingACompanyFillsTheTemplateTablesItsStepsRead()
        ' The MessageBoxCloser closes the error message raised by the failed database step, which
        ' would otherwise block the test.
        Using frm As New FmergeWizard.W_NewCompany, closer As New MessageBoxCloser
            frm.Show()
            Dim tp As Type = GetType(FmergeWizard.W_NewCompany)
            ' Without a database the first step, creating the group, fails after the template is read.
            tp.GetMethod("WizardNextButton_Click", Flags).Invoke(frm, New Object() {tp.GetProperty("btnProgressNext", Flags).GetValue(frm), EventArgs.Empty})

            ' The business object is held as Object, so its fields are found through its run-time
            ' type.
            Dim pclsWizard As Object = tp.GetField("pclsNewCompanyWizard", Flags).GetValue(frm)
            ' Looks up a private DataTable field by name on that object; an unknown name makes
            ' GetField return Nothing and the call throws.
            Dim template As Func(Of String, DataTable) = Function(n) CType(pclsWizard.GetType.GetField(n, Flags).GetValue(pclsWizard), DataTable)
            ' Each key is a field name, and each value lists, separated by single spaces, the
            ' columns that the wizard's later steps read from that table.
            For Each kv As KeyValuePair(Of String, String) In New Dictionary(Of String, String) From {
                    {"dtAccountType", "AccountTypeCode Description Fin_Type Primary_Segment Secondary_Segment"},
                    {"dtIndustries", "IndustriesCode Description"},
                    {"dtCOALevelOne", "COA_LevelOne_Code COA_Level_Code Description Type"},
                    {"dtCOALevelTwo", "COA_LevelTwo_Code Description COA_LevelOne_Code LevelOneDescription"},
                    {"dtCOALevelThree", "COA_LevelThree_Code Description COA_LevelTwo_Code LevelTwoDescription"},
                    {"dtCOATemplate", "COA_Code Description COA_LevelThree_Code COALevelThreeDesc SubCategoryCode SubCategoryDesc Schedule_Nine AccountTypeCode"},
                    {"dtCashFlowMainCat", "MainCategoryCode Description"},
                    {"dtSubCatTemplate", "SubCategoryCode Description MainCategoryCode CatDescription ShowOnCashFlow"},
                    {"dtTrxHeaderTemplate1", "Fin_TransactionHeaderCode TransactionHeaderCode Description Show HeaderDescription"},
                    {"dtCashFlowTransactionHeaderDetail", "Fin_TransactionHeaderCode SubCategoryCode Description"},
                    {"dtCustomizeReport", "Fin_CustomReport Custom_Rpt_Code Custom_Rpt_Name Custom_Rpt_Description Custom_Rpt_Type Custom_Rpt_Group Custom_Rpt_Publish AssemblyName LoginId"},
                    {"dtCustomizeReportDetail", "Fin_CustomReport RangeRow RangeType RangeFrom RangeTo RangeNature RangeHeader RangeFooter RangeTotal RangeFormula RangeLine"},
                    {"dtRatioReport", "Fin_RatioReport Ratio_Rpt_Code Ratio_Rpt_Name Ratio_Rpt_Description Ratio_Rpt_Sequence Ratio_Rpt_Formula Ratio_Rpt_Group Ratio_Rpt_Type LoginId"},
                    {"dtRatioReportDetail", "Fin_RatioReport RatioGroup RatioDescription FromCOA ToCOA LoginId"}}
                Dim dt As DataTable = template(kv.Key)
                ' A missing table or an empty table fails with the field name in the message.
                Assert.True(dt IsNot Nothing AndAlso dt.Rows.Count > 0, kv.Key & " is empty")
                For Each sColumn As String In kv.Value.Split(" "c)
                    Assert.True(dt.Columns.Contains(sColumn), kv.Key & " lacks " & sColumn)
                Next
            Next

            ' The new segments step looks up the four segment industries the group must hold.
            For Each sCode As String In New String() {"DS", "UNA", "UNC", "ADJ"}
                ' Assert.Single also fails on a duplicate row, so each of these codes must appear
                ' exactly once.
                Assert.Single(template("dtIndustries").Select("IndustriesCode = '" & sCode & "'"))
            Next
            ' Each cash flow transaction finds its detail rows by the unquoted template code.
            For Each drHeader As DataRow In template("dtTrxHeaderTemplate1").Rows
                ' The code is not quoted in the filter, so a non-numeric code would be read as a
                ' column name and Select would throw; a header that has no detail row fails the
                ' NotEmpty check.
                Assert.NotEmpty(template("dtCashFlowTransactionHeaderDetail").Select("Fin_TransactionHeaderCode = " & drHeader("Fin_TransactionHeaderCode").ToString))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OpeningTheEntityWizardSetsUpItsGroupAndCurrencyLookups()
        ' Calling Show runs the form's load code; the closer dismisses the message raised by the
        ' failed query.
        Using frm As New FmergeWizard.W_SetupEntity, closer As New MessageBoxCloser
            ' Without a database the loader stops at its first query, after the lookups are set up.
            frm.Show()
            Dim tp As Type = GetType(FmergeWizard.W_SetupEntity)
            ' GetValue returns Object, and the assignment converts it to FMerge_LookUp without a
            ' cast.
            Dim cbogroup As DrateTix.FMerge_LookUp = tp.GetProperty("cbogroup", Flags).GetValue(frm)
            Dim cboCurrency As DrateTix.FMerge_LookUp = tp.GetProperty("cboCurrency", Flags).GetValue(frm)

            Assert.Contains("FROM M_Entity_Main", cbogroup.SetQuerry)
            ' The group lookup draws on the entity table, filtered to entities flagged as groups.
            Assert.Contains("IsGroup='True'", cbogroup.WhereClause)
            Assert.Equal("Description", cbogroup.ReturnValue)
            Assert.Contains("FROM M_Currency", cboCurrency.SetQuerry)
            ' CInt puts the shared length constant into the Integer type of MaxLength before the
            ' two are compared.
            Assert.Equal(CInt(FMergeBusiness.MaxLenEntityCompanyShortName), CType(tp.GetProperty("txtShortName", Flags).GetValue(frm), DrateTix.FMerge_TextBox).MaxLength)
        End Using
    End Sub

End Class
