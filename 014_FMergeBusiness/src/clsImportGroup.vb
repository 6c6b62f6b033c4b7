' Imports a group data set, previously exported to an XML file, into the current company.
' gf_IntializeForm fills the import form's controls with defaults and the entity lookup.
' gf_ImportData reads the file into one DataSet and passes it to gf_Validate, which checks the
' user's inputs and the exported years, periods and segment settings against the database, and may
' also change entity rows in memory. If validation passes, the same DataSet goes through a fixed
' chain of import steps, starting with pf_RetrieveEntityHierachy; the first step to fail ends the
' import. pgTransactionYearType is set during form setup and shown on the form.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.IO.StringReader
Imports System.Xml

Partial Public Class clsImportGroup
    Inherits clsData
    Dim dtRegion As New DataTable
    Dim dtRegionDetail As New DataTable
    ''' <summary>
    ''' Copied from gTransactionYearType in gf_IntializeForm and shown in lblFromPeriod; it holds no
    ''' value until that method has run.
    ''' </summary>
    Public pgTransactionYearType As String

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean


    End Function

    ''' <summary>
    ''' Form setup overload: takes the form's controls ByRef and writes defaults into them,
    ''' returning True only if every step completes without an exception. Name is also written back
    ''' to the caller from the menu table.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtImportPassword As DrateTix.FMerge_TextBox, ByRef chkSetPassword As CheckBox, ByRef Name As String, ByRef OpenFileDialog As OpenFileDialog, ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, ByRef lblFromPeriod As Label) As Boolean
        'Purpose            :   Set the default values for form components.
        'Function Output    :   TRUE  - Successfully set all components in this form
        '                       FALSE - Failed to set all components in this form.

        Dim dsTemp As DataSet
        Dim strSQl As String

        Try
            pgTransactionYearType = gTransactionYearType
            ' The import location starts as the application folder, while the file dialog opens in
            ' its Export subfolder.
            txtImportLocation.Text = Application.StartupPath
            OpenFileDialog.InitialDirectory = Application.StartupPath & "\Export"
            OpenFileDialog.Filter = "XML Files|*.xml"
            OpenFileDialog.DefaultExt = "xml"
            OpenFileDialog.FilterIndex = 2
            OpenFileDialog.RestoreDirectory = True

            ' Password entry starts unticked and disabled, so by default the file is read without
            ' a password.
            chkSetPassword.Checked = False
            txtImportPassword.Enabled = False

            strSQl = "SELECT Description FROM M_Menu WITH (NOLOCK) WHERE Code= 'C_Import_Group'"
            dsTemp = clsConnection.gf_ExecuteDataset(strSQl)
            With dsTemp.Tables(0)
                ' Name is replaced only when the menu row exists; with no row the caller's value
                ' stays unchanged.
                If .Rows.Count > 0 Then Name = .Rows(0).Item("Description")
            End With

            ' The period lookup is filled with an empty second argument, and the label shows the
            ' transaction year type taken from the global setting.
            clsExtended.gf_retrieveLookUpPeriod(cboPeriod, "")
            lblFromPeriod.Text = pgTransactionYearType

            With cboGroup
                .ConnectionString = clsConnection.strConnection

                'Retrieve only parent entity or standalone entity
                .SetQuerry = "SELECT M_Entity_Main.Fin_Entity_Main_Code,M_Entity_Details.Description FROM M_Entity_Main WITH (NOLOCK) INNER JOIN M_Entity_Details WITH (NOLOCK) ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code INNER JOIN Trx_Entity_History ON M_Entity_Main.Fin_Entity_Main_Code=Trx_Entity_History.Fin_Entity_Main_Code "
                ' The lookup shows only entities of the current company code that have IsGroup set
                ' and no history row with EntityTypeCode 5; gf_Validate rewrites type 5 to 2 in
                ' the imported data.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & gCompanyCode & "' AND M_Entity_Main.IsGroup='True' AND Trx_Entity_History.EntityTypeCode<>5 "
                .ReturnValue = "Description"
                .assemblyName = "ObreRix"
                .AddFormName = "M_Entity"
            End With
            ' On an exception the handler runs and the function returns its default, False.
            gf_IntializeForm = True
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure: the forex rate, group and period
    ''' inputs; the exported fiscal year and period; that each exported year and period exists
    ''' locally; and the segment settings. Only when every check passes are type 5 entity rows
    ''' rewritten, in memory only, and True returned.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef lDataset As DataSet, ByRef ProgressBar As ProgressBar, ByRef lblStatus As Label, cboGroup As DrateTix.FMerge_LookUp, cboPeriod As DrateTix.FMerge_LookUp, txtCurRate As DrateTix.FMerge_NumberBox) As Boolean
        '*****************************************************************
        'Purpose            :   To validate values entered by user
        'Function Output    :   TRUE - If no invalid values found
        '                       FALSE- If invalid values found 
        Dim intInd As Integer
        Dim intCountry As Integer
        Dim intIndustries As Integer
        Dim intCustAssets As Integer

        Try
            Dim drTemp() As DataRow
            Dim dtPeriod As New DataTable
            Dim dtYear As New DataTable
            Dim dtIndustries As New DataTable
            Dim dtAssets As New DataTable
            Dim dtCOAMapHQ As New DataTable
            Dim dtCOAMapRegion As New DataTable
            Dim dtCOAMapLocation As New DataTable
            Dim dtCOAMapIndustries As New DataTable
            Dim strSQL As String

            ErrorProvider.Clear()

            ' With Option Strict Off the text is converted to a number for this test; text that
            ' cannot be converted throws, which the Catch turns into False.
            If txtCurRate.Text <= 0 Then
                ErrorProvider.SetError(txtCurRate, resourcesError.GetString("InvalidForex"))
                gf_Validate = False : Exit Function
            ElseIf cboGroup.Text.Trim = "" Then
                ErrorProvider.SetError(cboGroup, resourcesError.GetString("SubGroupEntityBlank"))
                gf_Validate = False : Exit Function
            ElseIf cboPeriod.Text.Trim = "" Then
                ErrorProvider.SetError(cboPeriod, resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False : Exit Function
            Else
                ' Tables are looked up by name; a missing table gives index -1, which throws and
                ' makes validation fail through the Catch.
                dtPeriod = lDataset.Tables(lDataset.Tables.IndexOf("M_Period"))
                dtYear = lDataset.Tables(lDataset.Tables.IndexOf("M_GroupProfile"))

                ' The table named "Table" must have at least one row, because its first row's
                ' Period is compared with the selected period below.
                dtIndustries = lDataset.Tables(lDataset.Tables.IndexOf("Table"))
                Dim dtEntityHistory As DataTable = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Entity_History"))

                '1.Validate Year
                drTemp = dtPeriod.Select("FiscalYear = '" & gCurrentYear & "'")
                ' At least one exported period row must belong to gCurrentYear; for example, an
                ' export holding only periods of the previous year stops here.
                If drTemp.Length = 0 Then
                    gclsError.gf_ErrorHandler("Invalid year selected,the year is selected should be " & gCurrentYear, MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    gf_Validate = False : Exit Function
                End If

                If dtIndustries.Rows(0)("Period") <> cboPeriod.Text Then
                    gclsError.gf_ErrorHandler("Invalid period selected,the period is selected should be " & dtIndustries.Rows(0)("Period"), MessageBoxButtons.OK, MessageBoxIcon.Hand, True)
                    gf_Validate = False : Exit Function
                End If


                lblStatus.Text = "Validating Financial Year/Period ..."
                Application.DoEvents()

                ' For each exported period row the fiscal year must exist in M_Year for this
                ' group, and that year's code with the same FiscalPeriod must exist in M_Period;
                ' the first row without a match fails validation and clears the status label.
                With dtPeriod
                    For intInd = 0 To .Rows.Count - 1
                        strSQL = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE FiscalYear ='" & Replace(.Rows(intInd)("FiscalYear").ToString(), "'", "''") & "' AND GroupCode= '" & gCompanyCode & "'"
                        Dim dsTemp As DataSet = clsConnection.gf_ExecuteDataset(strSQL)
                        If dsTemp.Tables(0).Rows.Count > 0 Then
                            strSQL = "SELECT Fin_Period_Code FROM M_Period WITH (NOLOCK) WHERE Fin_Year_Code ='" & Replace(dsTemp.Tables(0).Rows(0)("Fin_Year_Code").ToString(), "'", "''") & "' AND FiscalPeriod= '" & Replace(.Rows(intInd)("FiscalPeriod").ToString(), "'", "''") & "'" & " AND GroupCode= '" & gCompanyCode & "'"
                            Dim dsTemp2 As DataSet = clsConnection.gf_ExecuteDataset(strSQL)
                            If dsTemp2.Tables(0).Rows.Count <= 0 Then
                                gclsError.gf_ErrorHandler("PeriodSyncFailed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                                gf_Validate = False : lblStatus.Text = "" : Exit Function
                            End If
                        Else
                            gclsError.gf_ErrorHandler("YearSyncFailed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                            gf_Validate = False : lblStatus.Text = "" : Exit Function
                        End If
                    Next
                End With

                '2. Validate Primary Segment
                lblStatus.Text = "Validating Primary Segment ..."
                Application.DoEvents()

                ' dtIndustries is reused here to hold the exported journal details, no longer the
                ' entity table.
                dtIndustries = lDataset.Tables(lDataset.Tables.IndexOf("Trx_Journal_Details"))
                dtCOAMapHQ = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Country_Assets"))
                dtCOAMapLocation = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Country_Location"))
                dtCOAMapIndustries = lDataset.Tables(lDataset.Tables.IndexOf("Trx_COAMap_Details_Industries"))

                ' Counts the journal lines whose industry, customer-assets and country codes are
                ' above zero; the mapping loops below add to the same counters.
                For intInd = 0 To dtIndustries.Rows.Count - 1
                    If dtIndustries.Rows(intInd)("IndustriesCode") > 0 Then
                        intIndustries += 1
                    End If

                    If dtIndustries.Rows(intInd)("Cust_Assets_Code") > 0 Then
                        intCustAssets += 1
                    End If

                    If dtIndustries.Rows(intInd)("CountryCode") > 0 Then
                        intCountry += 1
                    End If
                Next

                For intInd = 0 To dtCOAMapHQ.Rows.Count - 1
                    If dtCOAMapHQ.Rows(intInd)("Fin_CountryCode") > 0 Then
                        intCountry += 1
                    End If
                Next

                ' Rows in the location mapping table that have a country code add to
                ' intCustAssets, not intCountry, and that counter is the one tested for
                ' CountryLocationSegment below.
                For intInd = 0 To dtCOAMapLocation.Rows.Count - 1
                    If dtCOAMapLocation.Rows(intInd)("Fin_CountryCode") > 0 Then
                        intCustAssets += 1
                    End If
                Next

                For intInd = 0 To dtCOAMapIndustries.Rows.Count - 1
                    If dtCOAMapIndustries.Rows(intInd)("Fin_IndustriesCode") > 0 Then
                        intIndustries += 1
                    End If
                Next

                ' The local group profile is read, and its first row is required; without one,
                ' Rows(0) throws and validation fails through the Catch.
                strSQL = "SELECT * FROM M_GroupProfile WHERE GroupCode='" & gCompanyCode & "'"
                Dim dsTmp As DataSet = clsConnection.gf_ExecuteDataset(strSQL)

                ' A segment fails only if it is on locally, the export's own profile does not set
                ' it, its mapping table is empty, and its counter is zero. Example:
                ' IndustrySegment True locally, False in the export, no industry mapping rows and
                ' no journal line with IndustriesCode above 0 gives SegmentSyncFailed.
                If dsTmp.Tables(0).Rows(0)("IndustrySegment") = True Then
                    If Not dtYear.Rows(0)("IndustrySegment") = True And dtCOAMapIndustries.Rows.Count <= 0 And intIndustries <= 0 Then
                        gclsError.gf_ErrorHandler("SegmentSyncFailed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        gf_Validate = False : lblStatus.Text = "" : Exit Function
                    End If
                End If
                If dsTmp.Tables(0).Rows(0)("CountryLocationSegment") = True Then
                    If Not dtYear.Rows(0)("CountryLocationSegment") = True And dtCOAMapLocation.Rows.Count <= 0 And intCustAssets <= 0 Then
                        gclsError.gf_ErrorHandler("SegmentSyncFailed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        gf_Validate = False : lblStatus.Text = "" : Exit Function
                    End If
                End If
                If dsTmp.Tables(0).Rows(0)("CountryCustomerSegment") = True Then
                    If Not dtYear.Rows(0)("CountryCustomerSegment") = True And dtCOAMapHQ.Rows.Count <= 0 And intCountry <= 0 Then
                        gclsError.gf_ErrorHandler("SegmentSyncFailed", MessageBoxButtons.OK, MessageBoxIcon.Hand, False)
                        gf_Validate = False : lblStatus.Text = "" : Exit Function
                    End If

                End If

                ' Every history row with EntityTypeCode 5 shows a message and is set to 2 in
                ' lDataset, so the later import steps see 2. Two such rows show the message twice.
                With dtEntityHistory
                    If .Rows.Count > 0 Then
                        For intInd = 0 To .Rows.Count - 1
                            If .Rows(intInd).Item("EntityTypeCode") = 5 Then
                                MessageBox.Show("Program found out that one of the companies on import data is ultimate holding and will change it to subsidiary.", "", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                lDataset.Tables(lDataset.Tables.IndexOf("Trx_Entity_History")).Rows(intInd).Item("EntityTypeCode") = 2
                            End If
                        Next
                    End If
                End With

                gf_Validate = True
            End If
        Catch ex As Exception
            ' Any exception, including a missing table or row, a bad conversion or a failed query,
            ' makes validation return False after the handler runs.
            gf_Validate = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Runs the whole import: it reads the file, validates it, then runs eleven import steps in
    ''' order, advancing the progress bar after each. It returns True only if all of them succeed;
    ''' the first failing step ends the method with False, and the steps that already ran are not
    ''' reversed here.
    ''' </summary>
    Public Function gf_ImportData(ByRef ErrorProvider As ErrorProvider, ByRef txtImportLocation As DrateTix.FMerge_TextBox, ByRef txtImportPassword As DrateTix.FMerge_TextBox, ByRef chkSetPassword As CheckBox, ByRef ProgressBar As Windows.Forms.ProgressBar, ByRef lblStatus As Label, cboGroup As DrateTix.FMerge_LookUp, ByRef cboPeriod As DrateTix.FMerge_LookUp, txtCurRate As DrateTix.FMerge_NumberBox, txtPLCurRate As DrateTix.FMerge_NumberBox) As Boolean
        '*****************************************************************
        'Purpose            :   This function imports group data exported from another company.
        'Function Output    :   TRUE  - If the group data is successfully imported.
        '                       False - If the group data could not be imported.
        Dim lDataset As DataSet
        Dim dsImport As DataSet
        Dim dsTemp As DataSet
        Dim dsValidate As DataSet


        Try
            lDataset = New DataSet
            dsImport = New DataSet
            dsTemp = New DataSet
            dsValidate = New DataSet

            ' Both branches pass the typed password; the last argument tells readXmlFile whether
            ' to use it.
            If chkSetPassword.Checked = True Then
                readXmlFile(lDataset, txtImportLocation.Text, txtImportPassword.Text, True)
            Else
                readXmlFile(lDataset, txtImportLocation.Text, txtImportPassword.Text, False)
            End If

            ' The maximum matches the eleven Increment(1) calls below, so a full run fills the bar
            ' before it is reset.
            ProgressBar.Maximum = 11

            ' gf_Validate may change lDataset (entity type 5 becomes 2), so the import steps below
            ' work on the data as changed.
            If gf_Validate(ErrorProvider, lDataset, ProgressBar, lblStatus, cboGroup, cboPeriod, txtCurRate) = True Then
                '1. Import Entity
                lblStatus.Text = "Importing Entity ..."
                Application.DoEvents()
                If Not pf_RetrieveEntityHierachy(lDataset, cboGroup) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '1.5 Import Sub Region
                lblStatus.Text = "Import Sub Region...."
                Application.DoEvents()

                ' Region is given the dataset, but RegionDetails takes no arguments; the two run
                ' in this order.
                If Not Region(lDataset) Then
                    gf_ImportData = False : Exit Function
                End If

                ProgressBar.Increment(1)


                lblStatus.Text = "Import Sub Region Details...."
                Application.DoEvents()


                If Not RegionDetails() Then
                    gf_ImportData = False : Exit Function
                End If

                ProgressBar.Increment(1)


                '2. Import Chart of Accounts
                lblStatus.Text = "Importing Chart of Account ..."
                Application.DoEvents()
                If Not pf_ImportCOAImportTB(lDataset) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '3. Import Chart of Account Mapping Formula
                lblStatus.Text = "Importing Chart of Account Mapping Formula ..."
                Application.DoEvents()
                If Not pf_ImportMapFormula(lDataset) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '4. Import Chart of Account Mapping
                lblStatus.Text = "Importing Mapped Chart of Account ..."
                Application.DoEvents()
                If Not pf_ImportCOAMap(lDataset) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '5. Import Trail Balance
                lblStatus.Text = "Importing Trial Balance ..."
                Application.DoEvents()
                If Not pf_ImportTBImport(lDataset) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '6. Re-import Trail Balance
                lblStatus.Text = "Recalculating Trial Balance ..."
                Application.DoEvents()
                ' Trial balance recalculation is the only step given both the forex rate and the
                ' P&L rate; the journal and cash-flow steps get only txtCurRate.
                If Not pf_ReImportTB(lDataset, txtCurRate, txtPLCurRate) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)


                '7. Import Journal
                lblStatus.Text = "Importing Journal ..."
                Application.DoEvents()
                If Not pf_ImportJournalMain(lDataset, txtCurRate) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '8. Import Chart of Account Summary
                lblStatus.Text = "Importing Chart of Accounts Summary ..."
                Application.DoEvents()
                If Not pf_ImportCOA_Summary(lDataset) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                '9.Import Cashflow
                lblStatus.Text = "Importing Cash Flow ..."
                Application.DoEvents()
                If Not pf_ImportCashFlowMain(lDataset, txtCurRate) Then
                    gf_ImportData = False : Exit Function
                End If
                ProgressBar.Increment(1)

                gf_ImportData = True
            Else
                ' A failed validation returns False and leaves the progress bar and status label
                ' as gf_Validate left them.
                Exit Function
            End If

            ' Reached only after every step succeeds, because each failing step exits first; the
            ' bar then returns to 0.
            ProgressBar.Value = 0
        Catch ex As Exception
            gf_ImportData = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Imports every entity listed in the exported table "Table", one call of pf_ImportEntityMain
    ''' per row, in the row order of the file. Each call gets the entity's EntityID and DeepLevel,
    ''' and the first failing entity stops the loop with False.
    ''' </summary>
    Private Function pf_RetrieveEntityHierachy(ByRef lDataset As DataSet, cboGroup As DrateTix.FMerge_LookUp) As Boolean
        '****************************************************************
        'Purpose:   To import Entity into table Entity
        'Output:    True - if Entity successfully imported
        '           False - if Entity unsuccessfuly imported
        '****************************************************************
        Dim dtEntityMain As DataTable
        Dim intEntityCountHierachy As Integer

        Try
            dtEntityMain = New DataTable

            ' If the dataset has no tables at all, the empty new table is kept, the loop does
            ' nothing and True is returned. If tables exist but "Table" is not among them, index
            ' -1 throws and the result is False.
            If lDataset.Tables.Count > 0 Then
                dtEntityMain = lDataset.Tables(lDataset.Tables.IndexOf("Table"))
            End If

            For intEntityCountHierachy = 0 To dtEntityMain.Rows.Count - 1
                If Not pf_ImportEntityMain(lDataset, dtEntityMain.Rows(intEntityCountHierachy)("EntityID"), dtEntityMain.Rows(intEntityCountHierachy)("DeepLevel"), cboGroup) Then
                    Return False
                End If
            Next

            ' Reached only when every entity row has imported, or when there were no rows.
            Return True
        Catch ex As Exception
            ' Exceptions from the lookup or from any entity import end here with False after the
            ' error handler runs.
            pf_RetrieveEntityHierachy = False
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function


End Class
