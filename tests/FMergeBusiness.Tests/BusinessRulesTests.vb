' Exercises the business library's rules without a database: connection settings from the local
' settings file, number and date helpers, validators that fill an ErrorProvider, Excel export
' through Office interop, and the report settings file. Several tests reach private members by
' reflection. Others change the thread culture or shared statics such as clsData.sSQLIntanceName
' and clsRptFormSetting.sRptDSPath, so each sets what it needs before calling. Every test that
' writes files gets its own temp folder.
Imports System.IO
Imports Excel = Microsoft.Office.Interop.Excel

Public Class BusinessRulesTests

    ''' <summary>
    ''' A GUID-named folder under the temp path keeps tests from seeing each other's files.
    ''' </summary>
    Private Shared Function NewFolder() As String
        Dim sFolder As String = Path.Combine(Path.GetTempPath(), "FMergeBusinessTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(sFolder)
        Return sFolder
    End Function

    ''' <summary>Writes the settings file of a standalone (not network) install.</summary>
    Private Shared Sub WriteStandaloneSettings(ByVal sFile As String)
        Dim ds As New DataSet
        ' IsNetwork False marks the standalone case, and the server fields are left empty.
        Dim dt As DataTable = ds.Tables.Add("M_FinmergeServer")
        dt.Columns.Add("IsNetwork", GetType(Boolean))
        dt.Columns.Add("ServerName")
        dt.Columns.Add("UserId")
        dt.Columns.Add("UserPassword")
        dt.Rows.Add(False, "", "", "")
        ' WriteSchema keeps IsNetwork typed as Boolean when the file is read back.
        ds.WriteXml(sFile, XmlWriteMode.WriteSchema)
    End Sub

    <Fact>
    Public Sub StandaloneSettingsFileGivesLocalDatabaseConnection()
        Dim sFolder As String = NewFolder()
        WriteStandaloneSettings(Path.Combine(sFolder, "FMerge_Info.lic"))
        clsData.sSQLIntanceName = "SQLEXPRESS"

        ' In standalone mode the connection attaches Console.mdf from the given folder on the
        ' local named instance, which is .\SQLEXPRESS because of the static set just above.
        Assert.True(clsConnection.gf_LoadLocalConnection(sFolder))
        Assert.Equal("Data Source=.\SQLEXPRESS;AttachDbFilename=" & sFolder & "\Console.mdf;Integrated Security=True;Connect Timeout=30;User Instance=false", clsConnection.strConnection)
    End Sub

    <Fact>
    Public Sub SettingsFileCanBeLoadedAgainAfterAnUnreadableOne()
        Dim sFolder As String = NewFolder()
        Dim sFile As String = Path.Combine(sFolder, "FMerge_Info.lic")
        File.WriteAllText(sFile, "<NewDataSet><M_FinmergeServer>")
        clsData.sSQLIntanceName = "SQLEXPRESS"
        ' The unreadable file's error message is closed.
        Using New MessageBoxCloser
            ' A truncated file makes the load fail; the second load must then succeed once the
            ' file is rewritten, so a failed read must not leave the file unusable.
            Assert.False(clsConnection.gf_LoadLocalConnection(sFolder))
        End Using

        WriteStandaloneSettings(sFile)
        Assert.True(clsConnection.gf_LoadLocalConnection(sFolder))
    End Sub

    <Fact>
    Public Sub CommitThatFailsReachesTheCallersCatch()
        ' No transaction is open here, so the commit fails; the caller must not go on as if saved.
        Using New MessageBoxCloser
            Assert.ThrowsAny(Of Exception)(Sub() clsConnection.gf_CommitTrans())
        End Using
    End Sub

    <Theory>
    <InlineData(Nothing, 0.0)>
    <InlineData("", 0.0)>
    <InlineData("12.5", 12.5)>
    <InlineData("not a number", 0.0)>
    Public Sub EmptyOrUnreadableNumbersCountAsZero(ByVal sValue As String, ByVal dblExpected As Double)
        ' Nothing, empty and non-numeric text all read as 0, as does DBNull; only parseable text
        ' gives its own value.
        Assert.Equal(dblExpected, clsExtended.IsDBNumberNull(sValue))
        Assert.Equal(0.0, clsExtended.IsDBNumberNull(DBNull.Value))
    End Sub

    <Fact>
    Public Sub ZeroIsANumberNotANull()
        ' IsDBNumberNothing keeps a real 0 and turns only DBNull into Nothing; FormatNumber of 0
        ' must match the VB library's default format.
        Assert.Equal(0, clsExtended.IsDBNumberNothing(0))
        Assert.Null(clsExtended.IsDBNumberNothing(DBNull.Value))
        Assert.Equal(Strings.FormatNumber(0), clsExtended.FormatNumber(0))
    End Sub

    <Fact>
    Public Sub FormatDateDropsTheTimeUnderADayFirstCulture()
        Dim oldCulture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
            Dim dtValue As Date = New Date(2026, 12, 25, 14, 30, 0)
            ' FormatDate takes its argument by reference and strips the 14:30 time under en-GB,
            ' where day 25 must not be read as a month.
            clsExtended.FormatDate(dtValue)
            Assert.Equal(New Date(2026, 12, 25), dtValue)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oldCulture
        End Try
    End Sub

    <Fact>
    Public Sub WholeNumberFormatRoundsAndGroupsThousands()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' With False for decimals, 1234.5 rounds to 1,235; DBNull formats to the number 0, not to
        ' a string.
        Assert.Equal("1,235", clsExtended.FormatNumber(1234.5, False))
        Assert.Equal(0, clsExtended.FormatNumber(DBNull.Value))
    End Sub

    <Fact>
    Public Sub DatesAreShownAsDayMonthNameYear()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' The day is padded to two digits and the month is shown as a three-letter name.
        Assert.Equal("05 Mar 2020", clsExtended.FormatDateStr(New Date(2020, 3, 5)))
    End Sub

    <Theory>
    <InlineData("TB_2020_March", True)>
    <InlineData("TB.2020", False)>
    <InlineData("TB:2020", False)>
    Public Sub ExportFileNamesRejectPathCharacters(ByVal sName As String, ByVal blnExpected As Boolean)
        ' Underscores are allowed, but a dot or a colon makes the name invalid.
        Assert.Equal(blnExpected, clsExtended.gf_ValidateExportFileName(sName))
    End Sub

    <Fact>
    Public Sub ImportNeedsAFileLocation()
        Dim pclsProcessAssociateTB As New clsWProcessAssociateTB
        Dim objError As New ErrorProvider
        Dim txtLocation As New DrateTix.FMerge_TextBox

        ' An empty location is refused with "Invalid file."; once a path is set, the same
        ' provider's error is cleared to empty.
        Assert.False(pclsProcessAssociateTB.gf_Validate(objError, txtLocation))
        Assert.Equal("Invalid file.", objError.GetError(txtLocation))

        txtLocation.Text = "C:\Import\TB.xls"
        Assert.True(pclsProcessAssociateTB.gf_Validate(objError, txtLocation))
        Assert.Equal("", objError.GetError(txtLocation))
    End Sub

    <Fact>
    Public Sub IntercoEntityTypedWithoutAChosenRowIsSentAsNoEntity()
        ' The entity box holds text that matches no row, so its code is empty.
        Dim args As Object() = {New DrateTix.FMerge_LookUp With {.Text = "Subsidiary A"}, New SqlClient.SqlParameter("@FinEntity", SqlDbType.Int), _
                                New SqlClient.SqlParameter("@BookEntityIsReference", SqlDbType.Bit), "0", _
                                New SqlClient.SqlParameter("@FinDealEntity", SqlDbType.Int), New SqlClient.SqlParameter("@DealEntityIsReference", SqlDbType.Bit)}
        ' The private gf_ProcessReportCommon fills the parameters passed to it; because the lookup
        ' text matches no row, the book entity gets 0 and its reference flag gets False.
        GetType(clsRptIntercoDetails).GetMethod("gf_ProcessReportCommon", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(New clsRptIntercoDetails, args)
        Assert.Equal(0, args(1).Value)
        Assert.Equal(False, args(2).Value)
    End Sub

    <Fact>
    Public Sub ShareFormulaNumbersInsideALaterNameAreNotCheckedAsLiterals()
        ' The 2020 inside [Share 2020] belongs to a bracketed name and is not checked, while the
        ' bare 150 outside the brackets makes the formula invalid.
        Assert.True(New clsMShareOfPercentageFormula().gf_ValidateFormulaNew(New ErrorProvider, "[Group]*[Share 2020]", New RichTextBox))
        Assert.False(New clsMShareOfPercentageFormula().gf_ValidateFormulaNew(New ErrorProvider, "[Group]*150", New RichTextBox))
    End Sub

    <Fact>
    Public Sub TransactionHeaderIsNotDeletableWhenItsUsageCheckCannotRun()
        ' Without a database the usage check cannot run, and the header must then count as not
        ' deletable.
        Assert.False(New clsTransactionHeader().gf_Validate(New ErrorProvider, "7"))
    End Sub

    <Fact>
    Public Sub TBRawDataCompareNamesTheClashOfTheTwoCompareVersions()
        Dim dt As New DataTable
        dt.Columns.Add("ParameterID") : dt.Columns.Add("Description")
        dt.Rows.Add("1", "Actual") : dt.Rows.Add("2", "Budget")
        ' Only cbo(1) shows Actual and every other lookup shows Budget; the clash is reported on
        ' cbo(2).
        Dim cbo(4) As DrateTix.FMerge_LookUp
        For i As Integer = 0 To 4
            cbo(i) = New DrateTix.FMerge_LookUp With {.LookupDataBinding = dt, .ReturnValue = "Description", .Text = If(i = 1, "Actual", "Budget")}
        Next
        Dim objError As New ErrorProvider

        Assert.False(New clsRptReportsTBRawDataCompare().gf_Validate(objError, Nothing, cbo(0), cbo(1), cbo(2), cbo(3), cbo(4)))
        Assert.Equal("Compare version 1 cannot be the same as compare version 2.", objError.GetError(cbo(2)))
    End Sub

    <Fact>
    Public Sub UnknownMessageKeyIsShownAsTheKey()
        ' A missing key comes back as the key wrapped in [?:...] instead of Nothing or an
        ' exception.
        Assert.Equal("[?:NoSuchMessage]", clsError.resourcesError.GetString("NoSuchMessage"))
    End Sub

    <Fact>
    Public Sub ExcelExportSavesTheCellsItWasGiven()
        Dim sFolder As String = NewFolder()
        Dim sError As String = Nothing
        ' Excel interop and the closing timer run on a separate STA thread; any exception is
        ' carried out as text so the assertion can report it.
        Dim worker As New Threading.Thread(
            Sub()
                Try
                    ' The save ends by asking whether to open the file; the question is closed unanswered.
                    Dim closer As New Timer With {.Interval = 200}
                    AddHandler closer.Tick, Sub()
                                                For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                    frm.Close()
                                                Next
                                            End Sub
                    closer.Start()
                    Dim xlApp As New Excel.Application
                    Dim xlBook As Excel.Workbook = xlApp.Workbooks.Add()
                    Dim xlSheet As Excel.Worksheet = xlBook.Sheets(1)
                    xlSheet.Cells(1, 1) = "Entity"
                    xlSheet.Cells(2, 1) = "E001"
                    xlSheet.Cells(2, 2) = 1500.25
                    Dim processId As IntPtr
                    ' The saved name gains .xls, which is why the check below opens TB_Export.xls.
                    Call New clsProfitLoss().gf_SaveExcelFile(xlApp, xlSheet, xlBook, sFolder, "TB_Export", processId)
                    closer.Stop()
                Catch ex As Exception
                    sError = ex.ToString()
                End Try
            End Sub)
        worker.SetApartmentState(Threading.ApartmentState.STA)
        worker.Start()
        ' The 60-second join bounds a save that would otherwise hang on an unanswered window.
        Assert.True(worker.Join(60000), "the save did not return")
        Assert.Null(sError)

        ' A separate Excel instance reopens the file, so the check reads what was saved rather
        ' than the workbook still in memory.
        Dim xlCheck As Excel.Workbook = New Excel.Application().Workbooks.Open(Path.Combine(sFolder, "TB_Export.xls"))
        Dim xlSaved As Excel.Worksheet = xlCheck.Sheets(1)
        Assert.Equal("Entity", xlSaved.Cells(1, 1).Value)
        Assert.Equal("E001", xlSaved.Cells(2, 1).Value)
        Assert.Equal(1500.25, xlSaved.Cells(2, 2).Value)
    End Sub

    <Fact>
    Public Sub COAMappingIsRefusedWhileTheRateBoxIsEmpty()
        ' An entity with no currency row leaves the rate box empty.
        Dim txtCurRate As New DrateTix.FMerge_NumberBox
        Dim ErrorProvider As New ErrorProvider
        Using New MessageBoxCloser
            ' An empty rate box must fail with the InvalidForex message, looked up through the
            ' same resource accessor.
            Assert.False(New clsTrxCOAMap().gf_Validate(ErrorProvider, txtCurRate, New DrateTix.FMerge_DataGridViewEntry))
        End Using
        Assert.Equal(clsError.resourcesError.GetString("InvalidForex"), ErrorProvider.GetError(txtCurRate))
    End Sub

    <Fact>
    Public Sub ReportSettingsFileIsWrittenAgainAfterADamagedOne()
        Dim sFile As String = Path.Combine(NewFolder(), "FMerge_Rpt_Config.XML")
        File.WriteAllText(sFile, "<NewDataSet><M_ReportSetting_Main>")
        clsRptFormSetting.sRptDSPath = sFile

        ' Reading the damaged file fails; saving then rewrites it so that the next initialize
        ' succeeds.
        Assert.False(clsRptFormSetting.gf_initializeDataSet())
        clsRptFormSetting.gf_SaveDataSet()
        Assert.True(clsRptFormSetting.gf_initializeDataSet())
    End Sub

    <Fact>
    Public Sub ReportSettingsKeepOneRowAControl()
        clsRptFormSetting.sRptDSPath = Path.Combine(NewFolder(), "FMerge_Rpt_Config.XML")
        Assert.True(clsRptFormSetting.gf_initializeDataSet())
        gCompanyCode = "1"
        Dim cboEntity As New DrateTix.FMerge_LookUp With {.Name = "cboEntity"}
        Dim cboLevel As New DrateTix.FMerge_LookUp With {.Name = "cboLevel"}
        Dim chkRemoveZero As New CheckBox With {.Name = "chkRemoveZero"}
        Dim chkAllTB As New CheckBox With {.Name = "chkAllTB"}

        ' Each save stores one row per control passed and skips Nothing: three rows for the trial
        ' balance report and four for the equity movement report.
        clsRptFormSetting.gs_Save_Rpt_Reports_TB("Rpt_Reports_TB", cboEntity, cboLevel, chkRemoveZero, Nothing)
        clsRptFormSetting.gs_Save_Rpt_EquityMovRate("Rpt_EquityMovRate", chkRemoveZero, cboEntity, chkAllTB, cboLevel)

        Dim dtMain As DataTable = clsRptFormSetting.gf_retrieveDataSetTable(True)
        Assert.Equal(3, dtMain.Select(clsRptFormSetting.gf_FilterText("Rpt_Reports_TB")).Length)
        Assert.Equal(4, dtMain.Select(clsRptFormSetting.gf_FilterText("Rpt_EquityMovRate")).Length)
    End Sub

    <Fact>
    Public Sub ListingReportLookupHidesItsColumnAndHeadsTheCode()
        Dim pclsSelectListingReport As New clsSelectListingReport
        Dim fldHide As Reflection.FieldInfo = GetType(clsSelectListingReport).GetField("SparameterHideColumn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim dt As New DataTable
        dt.Columns.Add("Fin_Entity_Main_Code") : dt.Columns.Add("Code") : dt.Columns.Add("Description")
        dt.Rows.Add("1", "E001", "Entity One")
        Using cboEntity As New DrateTix.FMerge_LookUp
            ' The listing report's handler hides the column named in the private
            ' SparameterHideColumn field once the lookup's grid is bound.
            AddHandler cboEntity.DataCompleteBinding, AddressOf pclsSelectListingReport.CtrlDropDown_DataCompeteBinding
            cboEntity.LookupDataBinding = dt
            fldHide.SetValue(pclsSelectListingReport, "Fin_Entity_Main_Code")
            cboEntity.gf_LoadData()
            Assert.False(cboEntity.frmLookUpDGV.dgvLookUp.Columns("Fin_Entity_Main_Code").Visible)
            Assert.Equal("Code", cboEntity.frmLookUpDGV.dgvLookUp.Columns(1).HeaderText)

            ' The hide column of another parameter's lookup, which this list lacks.
            fldHide.SetValue(pclsSelectListingReport, "Fin_Period_Code")
            ' When the hide column names a column this table lacks, loading must still bind every
            ' row and keep the Code header.
            cboEntity.LookupDataBinding = dt
            Assert.Equal(1, cboEntity.gf_LoadData().Rows.Count)
            Assert.Equal("Code", cboEntity.frmLookUpDGV.dgvLookUp.Columns(1).HeaderText)
        End Using
    End Sub

    <Fact>
    Public Sub ImportedTrialBalanceTotalsLeaveTheRoundingDifferenceBoxAsItIs()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim dg As New DrateTix.FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        dg.Columns.Add("Forex_ImportDebit", "Debit")
        dg.Columns.Add("Forex_ImportCredit", "Credit")
        dg.Rows.Add(1500, 0)
        dg.Rows.Add(DBNull.Value, 1200)
        Dim txtDebit As New DrateTix.FMerge_NumberBox, txtCredit As New DrateTix.FMerge_NumberBox
        Dim txtRoundDiff As New DrateTix.FMerge_NumberBox With {.Text = "0.05"}

        ' The totals sum the Forex_Import columns, with DBNull counting as zero (1500 and 1200),
        ' and the rounding difference box keeps its 0.05; Nothing is also accepted for that box.
        Assert.True(New clsWProcessTB().gf_RecalculateDbCr(dg, txtDebit, txtCredit, txtRoundDiff))
        Assert.Equal(1500.0, CDbl(txtDebit.Text))
        Assert.Equal(1200.0, CDbl(txtCredit.Text))
        Assert.Equal(0.05, CDbl(txtRoundDiff.Text))
        ' The disposal wizard passes no difference box.
        Assert.True(New clsWProcessTB().gf_RecalculateDbCr(dg, txtDebit, txtCredit, Nothing))
    End Sub

    <Fact>
    Public Sub ForexRateMarkIsClearedOnceTheRateIsCorrected()
        Dim dg As New DrateTix.FMerge_DataGridViewEntry With {.AllowUserToAddRows = False}
        For i As Integer = 0 To 5
            dg.Columns.Add("C" & i, "C" & i)
        Next
        dg.Rows.Add("1100", "Cash", 0, 0, 0, -1.5)
        Dim pclsWProcessTB As New clsWProcessTB

        ' A negative rate of -1.5 in the sixth column fails and sets the cell's ErrorText; after
        ' the rate is made positive, the same call passes and clears it.
        Assert.False(pclsWProcessTB.gf_ValidateTBForexRate(dg, New ErrorProvider))
        Assert.NotEqual("", dg.Rows(0).Cells(5).ErrorText)
        dg.Rows(0).Cells(5).Value = 1.5
        Assert.True(pclsWProcessTB.gf_ValidateTBForexRate(dg, New ErrorProvider))
        Assert.Equal("", dg.Rows(0).Cells(5).ErrorText)
    End Sub

End Class
