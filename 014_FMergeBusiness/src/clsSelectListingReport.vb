' Builds and runs listing reports from report metadata tables. gf_IntializeForm adds one tab per
' listing-tab row, and gf_IntializeComboBox fills the report combo for the selected tab.
' SelectReport loads the chosen report's header into class fields and lays out a label and lookup
' dropdown for each visible parameter. pf_ProcessReport reads those dropdowns back into SQL
' parameters, runs the procedure named in the header and hands the result to the report viewer, so
' SelectReport must run first. TextChanged handlers on the dropdowns keep entity/group pairs
' exclusive and rescope the period lists to the chosen year.
Option Explicit On
Imports System.Data.SqlClient
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports DrateTix
''' <summary>
''' Per-report state lives in fields that SelectReport sets and pf_ProcessReport reads, so one
''' instance serves one report panel at a time.
''' </summary>
Public Class clsSelectListingReport
    Inherits clsData

    ''' <summary>
    ''' Number of visible parameter rows minus one, set by SelectReport. pf_ProcessReport uses it as
    ''' an array upper bound, so 3 visible rows give 2 here.
    ''' </summary>
    Dim intParameter As Integer
    Dim ParamValue() As SqlClient.SqlParameter
    ''' <summary>
    ''' Report header values copied by SelectReport: SproName holds the Description column and
    ''' SEproName the ReportName column. pf_ProcessReport passes them to the viewer as the main and
    ''' sub names.
    ''' </summary>
    Dim SproName As String
    Dim SEproName As String
    ''' <summary>
    ''' ReportId of the last header that was found. The detail query in SelectReport uses this
    ''' field, not its argument, so a missing header leaves the previous report's id in place.
    ''' </summary>
    Dim SID As String
    ''' <summary>
    ''' ParameterSelect column of the report header. It is the stored procedure that
    ''' pf_ProcessReport runs, and several branches compare it to fixed procedure names.
    ''' </summary>
    Dim Sparameter As String
    ''' <summary>
    ''' Hide-column value of the last parameter row processed. CtrlDropDown_DataCompeteBinding
    ''' applies it to every dropdown when there are at most two parameters.
    ''' </summary>
    Dim SparameterHideColumn As String
    Dim gclsReport As New MelbeTor.clsReportView
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' Where clause and return column chosen for the current parameter. They are not reset per row,
    ''' so a label text matched by no Case reuses the previous row's values.
    ''' </summary>
    Dim StrWhereCause As String
    Dim ReturnValue As String
    ''' <summary>
    ''' Column name that CheckFieldName writes through its ByRef argument. An unmatched parameter
    ''' name leaves the value from the previous control.
    ''' </summary>
    Dim FieldName As String
    Dim ctrlDateTimePicker As DateTimePicker
    Dim ctrlDropdown As FMerge_LookUp
    ''' <summary>
    ''' The TextChanged helpers find sibling dropdowns through this field, not through
    ''' SelectReport's parameter of the same name, so the caller must set it to the panel it passes
    ''' to SelectReport.
    ''' </summary>
    Public pnlReportSelect As Panel

    ''' <summary>
    ''' The base-class overrides have empty bodies, so each returns its type's default (False or
    ''' Nothing). The working entry points are the overloads and public methods below.
    ''' </summary>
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
    ''' Appends one TabPage per listing-tab row to whatever pages the control already holds. Any
    ''' exception is swallowed, and the function returns the default False in every case.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef TabControl As TabControl) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Dim intLoop As Integer
        Dim TabPage As TabPage
        Try
            ds = New DataSet
            ' SortSeq gives the left-to-right order of the tabs. TabPageName becomes the page
            ' Name, which gf_IntializeComboBox later uses as its filter value.
            sSql = "SELECT * FROM Sys_Report_ListingTab_Main WITH (NOLOCK) ORDER BY SortSeq"
            ds = clsConnection.gf_ExecuteDataset(sSql)
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            For intLoop = 0 To .Rows.Count - 1
                                TabPage = New TabPage
                                TabPage.Name = .Rows(intLoop).Item("TabPageName")
                                TabPage.Text = .Rows(intLoop).Item("TabPageDescription")
                                TabControl.Controls.Add(TabPage)
                            Next
                        End If
                    End With
                End If
            End With

            ' Selecting by name makes the "All" page active when a row carries that name. If no
            ' row does, SelectTab has no page to show and the exception is swallowed below.
            If TabControl.Controls.Count > 0 Then
                TabControl.SelectTab("tabpAll")
            End If


        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Binds cboReport to the reports of the selected tab. If the query returns no rows, the combo
    ''' keeps whatever data source it had before.
    ''' </summary>
    Public Function gf_IntializeComboBox(ByRef TabControl As TabControl, ByRef cboReport As ComboBox) As Boolean
        Dim ds As DataSet
        Dim sSql As String
        Try
            ds = New DataSet
            ' The "tabpAll" page lists every report flagged ShowListingReport. Any other page
            ' lists only the reports that the detail table links to that page's name.
            If TabControl.SelectedTab.Name = "tabpAll" Then
                sSql = "SELECT * FROM Sys_Report_Main WITH (NOLOCK) WHERE ShowListingReport='True' ORDER BY Description"
            Else
                sSql = "SELECT C.Description, C.ReportId FROM Sys_Report_ListingTab_Main A WITH (NOLOCK) " & _
                        "INNER JOIN Sys_Report_ListingTab_Detail B WITH (NOLOCK) ON " & _
                        "     A.Report_Tab_Id = B.Report_Tab_Id " & _
                        "     INNER JOIN Sys_Report_Main C WITH (NOLOCK) ON B.ReportId = C.ReportId " & _
                        "WHERE TabPageName = @TabPageName AND ShowListingReport='True' ORDER BY C.Description"
            End If
            ' The @TabPageName parameter is sent in both cases. The "All" query simply does not
            ' reference it.
            ds = pf_ExecuteQuery(sSql, pf_NewParameter("@TabPageName", TabControl.SelectedTab.Name))
            With ds
                If .Tables.Count > 0 Then
                    If .Tables(0).Rows.Count > 0 Then
                        ' DropDownList makes the user pick a bound row rather than type free text.
                        ' ValueMember ReportId is the value the caller passes to SelectReport.
                        cboReport.DataSource = .Tables(0)
                        cboReport.DropDownStyle = ComboBoxStyle.DropDownList
                        cboReport.DisplayMember = .Tables(0).Columns("Description").ToString
                        cboReport.ValueMember = .Tables(0).Columns("ReportId").ToString

                    End If
                End If
            End With


        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the report header into fields, then rebuilds the parameter panel with one label and
    ''' one lookup per detail row flagged ShowListingReport. The header query runs outside the Try,
    ''' so its errors reach the caller.
    ''' </summary>
    Public Sub SelectReport(ByVal ReportId As String, ByRef pnlLReport As Panel, ByRef pnlReportSelect As Panel, ByRef cboReport As ComboBox)
        Dim ds As DataSet
        Dim i As Integer
        Dim sSql As String
        Dim x As Integer

        Dim label As Label
        Dim pt As System.Drawing.Point

        sSql = "SELECT * FROM Sys_Report_Main WITH (NOLOCK) WHERE ReportId = @ReportId"
        ds = pf_ExecuteQuery(sSql, pf_NewParameter("@ReportId", ReportId))
        ' With no header row, SID, SproName, Sparameter and SEproName keep the values of the
        ' previously selected report.
        If ds.Tables(0).Rows.Count > 0 Then
            SID = ReportId
            SproName = ds.Tables(0).Rows(0)("Description")
            Sparameter = ds.Tables(0).Rows(0)("ParameterSelect")
            SEproName = ds.Tables(0).Rows(0)("ReportName")
        End If
        ' Aligns the parameter grid with the report combo. If the combo sits at X=100, the first
        ' label goes to (95,20) and its dropdown to (275,20).
        x = cboReport.Location.X
        pt.X = x - 5
        pt.Y = 20

        ' The hide-column list is rebuilt from scratch for each report.
        ' CtrlDropDown_DataCompeteBinding uses its count to choose a hiding rule.
        SparameterHideColumnArray.Clear()

        Try

            sSql = "SELECT * FROM Sys_Report_Detail WITH (NOLOCK) WHERE ReportId=@ReportId AND ShowListingReport = 'True'"
            ds = pf_ExecuteQuery(sSql, pf_NewParameter("@ReportId", SID))
            ' The panel is cleared before the empty check, so a report with no visible parameters
            ' leaves an empty panel. intParameter then keeps its previous value.
            pnlReportSelect.Controls.Clear()
            If ds.Tables(0).Rows.Count = 0 Then
                Exit Sub
            End If
            ' Used by pf_ProcessReport to size its parameter array when the report has no hidden
            ' detail rows.
            intParameter = ds.Tables(0).Rows.Count - 1
            With ds

                If .Tables.Count > 0 Then
                    With .Tables(0)
                        For i = 0 To .Rows.Count - 1
                            With .Rows(i)
                                ' Each dropdown is named after its ParameterID, such as
                                ' "@FinEntityCode". pf_ProcessReport sends that name as the SQL
                                ' parameter name, and the TextChanged handlers look controls up by
                                ' it.
                                ctrlDropdown = New FMerge_LookUp
                                label = New Label


                                ctrlDropdown.Name = .Item("ParameterID")

                                label.Text = .Item("ParameterDesc")
                                label.ForeColor = Color.Black
                                label.AutoSize = True
                                ' A DBNull hide column is stored as an empty string, so the list
                                ' still gets exactly one entry per visible parameter.
                                SparameterHideColumn = IIf(IsDBNull(.Item("ParameterHideColumn")) = True, "", .Item("ParameterHideColumn"))
                                SparameterHideColumnArray.Add(SparameterHideColumn)


                                ' The parameter's display text chooses the lookup's where clause
                                ' and return column. Most cases scope rows to gCompanyCode, and
                                ' the period case also scopes them to the current fiscal year's
                                ' Fin_Year_Code.
                                Select Case label.Text
                                    Case "Fiscal Year", "Financial Year"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                                        "      FiscalYear='" & gCurrentYear & "' ORDER BY StartDate"
                                        ReturnValue = "FiscalYear"
                                    Case "From Year", "To Year"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY StartDate"
                                        ReturnValue = "FiscalYear"
                                    Case "From Assets Location", "To Assets Location"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' And Type ='CA' ORDER BY RegionCode"
                                        ReturnValue = "Description"
                                    Case "From Customer Location", "To Customer Location"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' And Type ='CL' ORDER BY RegionCode"
                                        ReturnValue = "Description"
                                    Case "From Main Assets Location", "To Main Assets Location"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' AND Type ='CA'ORDER BY MainRegionCode"
                                        ReturnValue = "Description"
                                    Case "From Main Customer Location", "To Main Customer Location"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' AND Type ='CL'ORDER BY MainRegionCode"
                                        ReturnValue = "Description"
                                    Case "From Main Customer Location Region", "To Main Customer Location Region"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' And Type ='CL'ORDER BY MainRegionCode"
                                        ReturnValue = "Description"
                                    Case "From Main Assets Location Region", "To Main Assets Location Region"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' And Type ='CA'ORDER BY MainRegionCode"
                                        ReturnValue = "Description"
                                    Case "From Industry Group", "To Industry Group"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' ORDER BY IndustryGroupCode"
                                        ReturnValue = "Description"
                                    Case "From Main Industry", "To Main Industry"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' ORDER BY IndustryMainGroupCode"
                                        ReturnValue = "Description"
                                    Case "From Description", "To Description"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' Order By OtherSubCategoryCode"
                                        ReturnValue = "Description"
                                    Case "From Industry", "To Industry"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' AND IndustriesCode Not IN ('ADJ','DS','UNA','UNC') ORDER BY IndustriesCode"
                                        ReturnValue = "Description"
                                    Case "From COA Level 2 Code", "To COA Level 2 Code"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' ORDER BY Cast(COA_LevelTwo_Code as Int) ASC"
                                        ReturnValue = "Description"
                                    Case "From COA Level 3 Code", "To COA Level 3 Code"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' ORDER BY Cast(COA_LevelThree_Code as Int) ASC"
                                        ReturnValue = "Description"
                                    Case "From COA Level 4 Code", "To COA Level 4 Code", "From Description    L4", "To Description        L4"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' ORDER BY Cast(COA_Code as NUMERIC) ASC"
                                        ReturnValue = "Description"
                                    Case "From SOPL COA", "To SOPL COA"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' AND COA_LevelOne_Code > 59 ORDER BY CAST(COA_Code as NUMERIC) ASC"
                                        ReturnValue = "Description"
                                    Case "From SOFP COA", "To SOFP COA"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' AND COA_LevelOne_Code < 60 ORDER BY CAST(COA_Code as NUMERIC) ASC"
                                        ReturnValue = "Description"
                                    Case "Entity", "From Entity", "To Entity", "Aggregate Code 1 Entity", "Selling Entity", "Buying Entity", "Currency Desc", "Immediate Holding Company", "CF Template Entity"
                                        StrWhereCause = "WHERE Group_Code='" & gCompanyCode & "' ORDER BY Description"
                                        ReturnValue = "Description"
                                    ' pf_FinYearCode returns 0 when no M_Year row matches, and the
                                    ' clause then filters on Fin_Year_Code '0'.
                                    Case "From Period", "To Period", "Period", "Group Hierachy Period"
                                        StrWhereCause = "WHERE GroupCode='" & gCompanyCode & "' And Fin_Year_Code ='" & pf_FinYearCode() & "' ORDER BY Cast(FiscalPeriod as Int)"
                                        ReturnValue = "FiscalPeriod"
                                    Case "Entity Code", "Group ", "Aggregate Code 1 Group", "CF Template Group", "Holding Company"
                                        StrWhereCause = "WHERE Group_Code = '" & gCompanyCode & "' ORDER BY Description"
                                        ReturnValue = "Description"
                                    Case "MI Transaction Type"
                                        StrWhereCause = "WHERE Code IN ('W_MIForeignExchangeReserve', 'W_MinorityInterestShareofProfit')"
                                        ReturnValue = "Description"
                                    Case "From Sub Tranx", "To Sub Tranx", "From OCI Sub Tranx", "To OCI Sub Tranx"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY OtherSubCategoryCode"
                                        ReturnValue = "Description"
                                    Case "From Main Tranx", "To Main Tranx", "From OCI Main Tranx", "To OCI Main Tranx"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY OtherCategoryCode"
                                        ReturnValue = "Description"
                                    ' These parameters get no where clause, so their lookup query
                                    ' runs unfiltered.
                                    Case "Level", "Exclude Accounts with No Activity", "Sorting Order", "Assigned CF Template", "Entity Name Format", "Add Holding Company Data", "Report Type"
                                        StrWhereCause = ""
                                        ReturnValue = "Description"
                                    Case "From Setup Desc", "To Setup Desc", "From Tax Rate", "To Tax Rate", "From CF Transaction Desc", "To CF Transaction Desc", "From Inventory Desc", "To Inventory Desc", "From Main Category", "To Main Category", "Group"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY Description"
                                        ReturnValue = "Description"
                                    Case "From CF Sub Category Code", "To CF Sub Category Code"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY SubCategoryCode"
                                        ReturnValue = "Description"
                                    Case "From Transaction Header Code", "To Transaction Header Code"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY TransactionHeaderCode"
                                        ReturnValue = "Description"
                                    Case "From CF Sub Category", "To CF Sub Category"
                                        StrWhereCause = "WHERE A.GroupCode = '" & gCompanyCode & "' AND MainCategoryCode IN (2,3,4,5) ORDER BY A.Description"
                                        ReturnValue = "Description"
                                    Case "From SOCIE Main Category Code", "To SOCIE Main Category Code", "From SOCIE Sub Category Code", "To SOCIE Sub Category Code", _
                                        "From SOCIE Tranx Main Code", "To SOCIE Tranx Main Code", "From SOCIE Sub Tranx Code", "To SOCIE Sub Tranx Code", _
                                        "From NTFS Category Type Code", "To NTFS Category Type Code", "From NTFS Main Category Code", "To NTFS Main Category Code", _
                                        "From NTFS Sub Category Code", "To NTFS Sub Category Code", "From NTFS Section Code", "To NTFS Section Code", _
                                        "From NTFS Main Transaction Code", "To NTFS To Transaction Code", "From NTFS Sub Transaction Code", "To NTFS Sub Category Code", "From NTFS Template Desc V2", "To NTFS Template Desc V2", "From Template Pack Desc V2", "To Template Pack Desc V2", "NTFS Template Desc V2"
                                        StrWhereCause = "WHERE GroupCode = '" & gCompanyCode & "' ORDER BY Code"
                                        ReturnValue = "Description"
                                End Select
                                ' The lookup runs ParameterSelect with the where clause appended
                                ' to it, against the application's connection string.
                                ctrlDropdown.ConnectionString = clsConnection.strConnection
                                ctrlDropdown.SetQuerry = .Item("ParameterSelect")
                                ctrlDropdown.WhereClause = StrWhereCause
                                ctrlDropdown.ReturnValue = ReturnValue
                                ctrlDropdown.Size = New System.Drawing.Size(280, 20)
                                ' The journal period lookups start disabled.
                                ' CtrlDropDown_TextChanged_ChangePeriodWhrClause enables them once
                                ' a year is chosen in the matching year lookup.
                                If ctrlDropdown.Name = "@JournalFromPeriodCode" Or ctrlDropdown.Name = "@JournalToPeriodCode" Then
                                    ctrlDropdown.Enabled = False
                                End If
                                pnlReportSelect.Controls.Add(label)
                                pnlReportSelect.Controls.Add(ctrlDropdown)

                                ' The handlers are attached to controls created fresh on each
                                ' call. The cleared controls from earlier calls are no longer on
                                ' the panel.
                                AddHandler ctrlDropdown.DataCompleteBinding, AddressOf CtrlDropDown_DataCompeteBinding
                                AddHandler ctrlDropdown.TextChanged, AddressOf CtrlDropDown_TextChanged

                                ' The label sits at pt and its dropdown 180 pixels to the right.
                                ' pt then moves down 30 and back left, so rows stack at Y=20, 50,
                                ' 80 and so on.
                                label.Location = pt
                                pt.X = pt.X + 180
                                ctrlDropdown.Location = pt
                                pt.Y = pt.Y + 30
                                pt.X = pt.X - 180
                                pnlReportSelect.Anchor = AnchorStyles.None
                            End With
                        Next
                    End With
                End If
            End With

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the parameter array for the report chosen in SelectReport and runs Sparameter. It
    ''' then opens the result through gclsReport. sReportId should match the report last passed to
    ''' SelectReport.
    ''' </summary>
    Public Sub pf_ProcessReport(ByRef sReportId As String, ByRef pnlReportSelect As Panel, ByRef MdiMain As Windows.Forms.Form, ByRef Rpt_Container As MelbeTor.Rpt_Container)
        Try
            Dim iParam As Integer
            Dim i As Integer
            Dim j As Integer
            Dim ds As DataSet
            Dim dsDetail As DataSet
            Dim intCount As Integer

            Dim sSql As String
            Dim iControlType As Integer
            Dim ctrlDropdown As FMerge_LookUp
            Dim strMainProc As String
            Dim strSubProc As String
            Dim DS_Temp As String

            Dim strReportDescChangingLang As String

            ds = New DataSet

            iParam = 0
            ' Counts the parameter slots filled before the dropdown values. 1 covers @GroupCode,
            ' and 2 adds the @CurrentYear slot for the OCI listing.
            iControlType = 1

            strReportDescChangingLang = ""
            strMainProc = SproName
            strSubProc = SEproName
            DS_Temp = "DS_Temp_Rpt_QuanliyingSummary"


            If Sparameter = "Finproc_Rpt_OCIListing" Then
                iControlType = 2
            End If
            intCount = 0

            ' Hidden detail rows decide the path. Without any, only the panel's dropdowns are
            ' sent. With some, every detail row gets a parameter and hidden rows send an empty
            ' string.
            sSql = "SELECT * FROM Sys_Report_Detail WITH (NOLOCK) WHERE ReportId=@ReportId AND ShowListingReport = 'False'"
            dsDetail = pf_ExecuteQuery(sSql, pf_NewParameter("@ReportId", sReportId))
            With dsDetail
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            intCount = .Rows.Count
                        End If
                    End With
                End If
            End With

            If intCount = 0 Then
                ' VB bounds are inclusive, so with 3 visible rows, intParameter 2 and iControlType
                ' 1, this gives 4 slots: @GroupCode plus 3 dropdowns. This local array is separate
                ' from the class field of the same name.
                Dim ParamValue(intParameter + iControlType) As SqlClient.SqlParameter
                ' This procedure takes one more parameter, @bFromOtherListing, so one extra slot
                ' is reserved before filling.
                If Sparameter = "Finproc_M_Entity_MainReport" Then
                    ReDim ParamValue(intParameter + iControlType + 1)
                End If

                ParamValue(iParam) = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                ParamValue(iParam).Value = gCompanyCode
                iParam = iParam + 1

                ' Adds @CurrentYear directly after @GroupCode for the OCI listing, in the slot
                ' reserved by iControlType 2.
                pf_ProcessCheckNAddCurrentYearParameter(ParamValue, iParam)

                ' Parameters follow the panel's control order, which is the detail-row order from
                ' SelectReport. Labels are skipped by the type test.
                For j = 0 To pnlReportSelect.Controls.Count - 1
                    Dim TypeCon As Boolean = True
                    ' TypeCon is always True, so the condition holds exactly when the control is
                    ' an FMerge_LookUp.
                    If TypeCon = TypeOf pnlReportSelect.Controls(j) Is FMerge_LookUp Then

                        ctrlDropdown = pnlReportSelect.Controls(j)
                        ParamValue(iParam) = New SqlClient.SqlParameter("" & ctrlDropdown.Name & "", SqlDbType.NVarChar, 20)
                        ' Picks which column of the selected lookup row supplies the value. For
                        ' "@FromPeriod" that is Fin_Period_Code, and the value is read through the
                        ' control's Text with that column name.
                        CheckFieldName(ctrlDropdown.Name, FieldName)
                        ParamValue(iParam).Value = IsDBStrNull(ctrlDropdown.Text(FieldName))
                        iParam = iParam + 1
                    End If

                Next
                If Sparameter = "Finproc_M_Entity_MainReport" Then
                    ParamValue(iParam) = New SqlClient.SqlParameter("@bFromOtherListing", SqlDbType.NVarChar, 20)
                    ParamValue(iParam).Value = False
                    iParam = iParam + 1
                End If
                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, Sparameter, ParamValue)

            Else
                ' Every detail row is fetched in table order, so the parameter order matches
                ' Sys_Report_Detail rather than the panel order.
                sSql = "SELECT * FROM Sys_Report_Detail WITH (NOLOCK) WHERE ReportId=@ReportId"
                dsDetail = pf_ExecuteQuery(sSql, pf_NewParameter("@ReportId", sReportId))
                With dsDetail
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                ' Sized from all detail rows. With 4 rows and iControlType 1 this
                                ' gives 5 slots: @GroupCode plus 4. No slot is reserved here for
                                ' @bFromOtherListing.
                                Dim ParamValue(.Rows.Count - 1 + iControlType) As SqlClient.SqlParameter
                                ParamValue(iParam) = New SqlClient.SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                                ParamValue(iParam).Value = gCompanyCode
                                iParam = iParam + 1

                                pf_ProcessCheckNAddCurrentYearParameter(ParamValue, iParam)

                                For i = 0 To .Rows.Count - 1
                                    With .Rows(i)
                                        If .Item("ShowListingReport") = True Then
                                            For j = 0 To pnlReportSelect.Controls.Count - 1
                                                Dim TypeCon As Boolean = True
                                                If TypeCon = TypeOf pnlReportSelect.Controls(j) Is FMerge_LookUp Then
                                                    ctrlDropdown = pnlReportSelect.Controls(j)
                                                    ' A visible row whose ParameterID matches no
                                                    ' dropdown fills no slot and does not advance
                                                    ' iParam, so the last slot stays Nothing.
                                                    If .Item("ParameterID") = ctrlDropdown.Name Then
                                                        ParamValue(iParam) = New SqlClient.SqlParameter("" & ctrlDropdown.Name & "", SqlDbType.NVarChar, 20)
                                                        CheckFieldName(ctrlDropdown.Name, FieldName)
                                                        ParamValue(iParam).Value = IsDBStrNull(ctrlDropdown.Text(FieldName))
                                                        iParam = iParam + 1
                                                        Exit For
                                                    End If

                                                End If
                                            Next
                                        Else
                                            ' Hidden rows are still sent by name, always with an
                                            ' empty string value.
                                            ParamValue(iParam) = New SqlClient.SqlParameter("" & .Item("ParameterID") & "", SqlDbType.NVarChar, 20)
                                            ParamValue(iParam).Value = ""
                                            iParam = iParam + 1
                                        End If
                                    End With
                                Next
                                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, Sparameter, ParamValue)
                            End If
                        End With
                    End If
                End With

            End If

            ' Builds the optional report title into strReportDescChangingLang. The title stays
            ' empty for procedures other than the two listed in the overload.
            gf_RetrieveRecord(Sparameter, strReportDescChangingLang)
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, ds, strMainProc, DS_Temp, strSubProc, "" & gCompanyName & "", strReportDescChangingLang))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            ' After logging the error, control passes to gf_ListingReportProcess.
            Call gf_ListingReportProcess()

        End Try

    End Sub


    Private Sub pf_ProcessCheckNAddCurrentYearParameter(ByRef ParamValue() As SqlClient.SqlParameter, ByRef iParam As Integer)
        If Sparameter = "Finproc_Rpt_OCIListing" Then
            ParamValue(iParam) = New SqlClient.SqlParameter("@CurrentYear", SqlDbType.NVarChar, 20)
            ParamValue(iParam).Value = gCurrentYear
            iParam = iParam + 1
        End If

    End Sub

    ''' <summary>
    ''' Shows lblNote only when the combo's text exactly equals one of the listed report
    ''' descriptions, and hides it otherwise.
    ''' </summary>
    Public Sub gs_ShowNoteLabel(ByRef cboReport As ComboBox, ByRef lblNote As Label)
        Select Case cboReport.Text
            Case "Cash Flow Error Tracking Report for Monthly Minority Interest Transaction", _
            "Entity Listing", "Transaction Detail by Account Listing - SOFP", _
            "Transaction Detail by Account Listing - Business Segment", _
            "Transaction Detail by Account Listing - Customer Location", _
            "Transaction Detail by Account Listing - Assets Location", _
            "Goodwill - Foreign Exchange Movement Summary Report", _
            "Goodwill - Foreign Exchange Movement Details Report", _
            "Group Hierarchy Listing", "Detailed Entity Listing", _
            "Transaction Detail by Account Listing - SOPL"
                lblNote.Visible = True
            Case Else
                lblNote.Visible = False
        End Select

    End Sub

    ''' <summary>
    ''' Pairs dropdowns by name. For entity/group pairs, choosing one disables and clears the other.
    ''' A year choice rescopes its period lookup. Names not listed are ignored.
    ''' </summary>
    Public Sub CtrlDropDown_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The control whose Name is matched is the sender's Parent, so the event must come from a
        ' control placed inside the lookup.
        Dim ctrlCombo As FMerge_LookUp = sender.parent
        Select Case ctrlCombo.Name
            Case "@JournalEntityCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@JournalGroupCode")
            Case "@JournalGroupCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@JournalEntityCode")
            Case "@FinEntityCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@FinGroupCode")
            Case "@FinGroupCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@FinEntityCode")
            Case "@JournalAggregateEntityCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@JournalAggregateGroupCode")
            Case "@JournalAggregateGroupCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@JournalAggregateEntityCode")
            Case "@JournalFromYearCode"
                CtrlDropDown_TextChanged_ChangePeriodWhrClause(ctrlCombo, "@JournalFromPeriodCode")
            Case "@JournalToYearCode"
                CtrlDropDown_TextChanged_ChangePeriodWhrClause(ctrlCombo, "@JournalToPeriodCode")
            Case "@JournalBudgetReportingGroupCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@JournalBudgetEntityCode")
            Case "@JournalBudgetEntityCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@JournalBudgetReportingGroupCode")
            Case "@CFTemplateGroupCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@CFTemplateEntityCode")
            Case "@CFTemplateEntityCode"
                CtrlDropDown_TextChanged_Common(ctrlCombo, "@CFTemplateGroupCode")
        End Select
    End Sub


    ''' <summary>
    ''' Non-blank text clears and disables the partner. Blank text re-enables it, so the user can
    ''' fill only one of the two.
    ''' </summary>
    Private Sub CtrlDropDown_TextChanged_Common(ByRef ctrlCombo As FMerge_LookUp, ByRef sImpartControlName As String)
        If ctrlCombo.Text.Trim <> "" Then

            ' Controls looks the partner up by Name. If the report has no such parameter, the
            ' lookup yields Nothing and this line throws.
            pnlReportSelect.Controls(sImpartControlName).Text = ""
            pnlReportSelect.Controls(sImpartControlName).Enabled = False
        Else
            pnlReportSelect.Controls(sImpartControlName).Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the period lookup's where clause for the chosen year and enables the lookup only
    ''' while a year is selected.
    ''' </summary>
    Private Sub CtrlDropDown_TextChanged_ChangePeriodWhrClause(ByRef ctrlCombo As FMerge_LookUp, ByRef sImpartControlName As String)
        Dim ctrlPeriod As FMerge_LookUp = CType(pnlReportSelect.Controls(sImpartControlName), FMerge_LookUp)
        Dim intFinYear As String = "0"
        If ctrlCombo.Text.Trim <> "" Then
            ' Takes the Fin_Year_Code column of the selected year row. With no year chosen, the
            ' current year's code is used, or 0 if none is found.
            intFinYear = ctrlCombo.Text("Fin_Year_Code")
        Else
            intFinYear = pf_FinYearCode()
        End If

        ' If the chosen row carries Fin_Year_Code 7, the clause becomes WHERE
        ' GroupCode='<company>' AND Fin_Year_Code ='7' ORDER BY Cast(FiscalPeriod as Int).
        ctrlPeriod.WhereClause = "WHERE GroupCode='" & gCompanyCode & "' AND " & _
                "      Fin_Year_Code ='" & intFinYear & "' ORDER BY Cast(FiscalPeriod as Int)"
        If ctrlCombo.Text.Trim <> "" Then
            ctrlPeriod.Enabled = True

        Else
            ctrlPeriod.Enabled = False

        End If
        ' Clearing the period text prevents a period chosen under a different year from being sent
        ' with the new year.
        ctrlPeriod.Text = ""

    End Sub

    Private Sub CheckFieldName(ByRef Name As String, ByRef FieldName As String)

        Select Case Name

            Case "@Fin_Year_Code", "@FromFinYearCode", "@ToFinYearCode", "@JournalFromYearCode", "@JournalToYearCode"
                FieldName = "Fin_Year_Code"
            Case "@FromIndustriesCode", "@ToIndustriesCode"
                FieldName = "IndustriesCode"
            Case "@FromIndustryGroupCode", "@TondustryGroupCode"
                FieldName = "IndustryGroupCode"
            Case "@Fin_Entity_Main_Code", "@FinGroupCode", "@FinEntityCode", "@JournalEntityCode", _
                "@EntityCode", "@JournalGroupCode", "@FromEntityCode", "@InvestingCoCode", _
                 "@SellingEntityCode", "@BuyingEntityCode", "@ToEntityCode", "@JournalAggregateEntityCode", "@JournalAggregateGroupCode", "@sSubGroupCode", "@JournalBudgetEntityCode", _
                 "@InvestingCompany", "@CFTemplateGroupCode", "@CFTemplateEntityCode", "@HoldingEntityCode"
                FieldName = "Fin_Entity_Main_Code"
            Case "@FromCOA_LevelTwo_Code", "@ToCOA_LevelTwo_Code"
                FieldName = "COA_LevelTwo_Code"
            Case "@FromCOA_LevelThree_Code", "@ToCOA_LevelThree_Code"
                FieldName = "COA_LevelThree_Code"
            Case "@FromFin_COA_Code", "@ToFin_COA_Code"
                FieldName = "Fin_COA_Code"
            Case "@FromCOA_Code", "@ToCOA_Code"
                FieldName = "COA_Code"
            Case "@FromRegionCode", "@ToRegionCode"
                FieldName = "RegionCode"
            Case "@FromMainRegionCode", "@ToMainRegionCode"
                FieldName = "MainRegionCode"
            Case "@FromIndustryMainGroupCode", "@ToIndustryMainGroupCode"
                FieldName = "IndustryMainGroupCode"
            Case "@FromFin_MainCategoryCode"
                FieldName = "Fin_MainCategoryCode"
            Case "@ToFin_MainCategoryCode"
                FieldName = "Fin_MainCategoryCode"
            Case "@FromPeriod", "@ToPeriod", "@Fin_Period_Code", "@FinFromPeriod", "@FinToPeriod", "@JournalFromPeriodCode", "@JournalToPeriodCode", "@FinHierachyPeriodCode"
                FieldName = "Fin_Period_Code"
            Case "@Code", "@TransMIType"
                FieldName = "Code"
            Case "@FromFin_OtherSubCategoryCode", "@ToFin_OtherSubCategoryCode", "@FromFin_OtherSubCategoryCode", "@ToFin_OtherSubCategoryCode"
                FieldName = "Fin_OtherSubCategoryCode"
            Case "@FromOtherSubCategoryCode", "@ToOtherSubCategoryCode"
                FieldName = "OtherSubCategoryCode"
            Case "@FromFin_OtherCategoryCode", "@ToFin_OtherCategoryCode", "@Fin_OtherCategoryCode"
                FieldName = "Fin_OtherCategoryCode"
            Case "@FromOtherCategoryCode", "@ToOtherCategoryCode"
                FieldName = "OtherCategoryCode"
            Case "@bGroupOnly"
                FieldName = "bGroupOnly"
            Case "@AddHldgCompData"
                FieldName = "AddHldgCompData"
            Case "@bExcludeNoActivity"
                FieldName = "bExcludeNoActivity"
            Case "@AssignCFTempt"
                FieldName = "AssignCFTempt"
            Case "@SortOrder"
                FieldName = "SortOrder"
            Case "@HierachyNameFormat", "@iReportType"
                FieldName = "ParameterID"
            Case "@FromCFTransactionDesc", "@ToCFTransactionDesc", "@FromCFSubCatDesc", "@ToCFSubCatDesc", "@FromInventorySetupDesc", "@ToInventorySetupDesc", "@Description", "@FromSetupDesc", "@ToSetupDesc", "@FromTaxRateDesc", "@ToTaxRateDesc", "@EntityCurrencyDetail", "@FromNotesV2Desc", "@ToNotesV2Desc", "@FromNotesV2PlanDesc", "@ToNotesV2PlanDesc", "@NotesV2Desc"
                FieldName = "Description"
            Case "@FromSubCategoryCode", "@ToSubCategoryCode"
                FieldName = "SubCategoryCode"
            Case "@FromTransactionHeaderCode", "@ToTransactionHeaderCode"
                FieldName = "TransactionHeaderCode"
            Case "@JournalBudgetReportingGroupCode"
                FieldName = "Fin_BudgetReportingCode"
            Case "@FromSOCIEMainCode", "@ToSOCIEMainCode", "@FromSOCIESubCategoryCode", "@ToSOCIESubCategoryCode", "@FromSOCIETranxMainCode", "@ToSOCIETranxMainCode", "@FromSOCIETranxSubCode", "@ToSOCIETranxSubCode", "@FromNotesCatTypeCode", "@ToNotesCatTypeCode", "@FromNotesMainCatCode", "@ToNotesMainCatCode", "@FromNotesSubCode", "@ToNotesSubCode", "@FromNotesSectionCode", "@ToNotesSectionCode", "@FromNotesMainTranxCode", "@ToNotesMainTranxCode", "@FromNotesSubTranxCode", "@ToNotesSubTranxCode"
                FieldName = "Code"
        End Select
    End Sub

    ''' <summary>
    ''' Runs when a lookup's grid finishes binding. The sender is cast to FMerge_LookUpDGV, so the
    ''' event must come from that type.
    ''' </summary>
    Public Sub CtrlDropDown_DataCompeteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs)
        ' With at most two parameters, the column named by SparameterHideColumn is hidden. That
        ' field holds the last parameter's value, so it applies to every dropdown. With more
        ' parameters, the first column is hidden instead.
        If SparameterHideColumnArray.Count <= 2 Then
            With CType(sender, FMerge_LookUpDGV).dgvLookUp
                .Columns(SparameterHideColumn).Visible = False
                ' Renames column 1 to "Code" only when the grid has more than 3 columns.
                If .columns.count > 3 Then
                    .Columns(1).HeaderText = "Code"
                End If
            End With
        Else
            With CType(sender, FMerge_LookUpDGV).dgvLookUp
                .Columns(0).Visible = False
                If .columns.count > 3 Then
                    .Columns(1).HeaderText = "Code"
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Created with the instance, so SelectReport can call Clear on it without a null check.
    ''' </summary>
    Private SparameterHideColumnArray As New ArrayList

    ''' <summary>
    ''' Returns the Fin_Year_Code of gCurrentYear for the current company. It returns 0 when no row
    ''' matches or the query fails, and the failure is logged.
    ''' </summary>
    Private Function pf_FinYearCode() As Integer
        Try
            pf_FinYearCode = 0
            Dim ds As DataSet
            Dim sSql As String

            ' The company filter matters because each group keeps its own M_Year rows.
            sSql = "SELECT Fin_Year_Code FROM M_Year WITH (NOLOCK) WHERE FiscalYear=@FiscalYear AND GroupCode=@GroupCode"
            ds = pf_ExecuteQuery(sSql, pf_NewParameter("@FiscalYear", gCurrentYear), pf_NewParameter("@GroupCode", gCompanyCode))
            With ds
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            pf_FinYearCode = .Rows(0)("Fin_Year_Code")
                        End If
                    End With
                End If
            End With
        Catch ex As Exception
            pf_FinYearCode = 0
            gclsError.gf_ErrorHandler(ex, False)
        End Try


    End Function

    ''' <summary>
    ''' Opens a report from a DataSet the caller already filled, without running a procedure. Errors
    ''' go to the error handler.
    ''' </summary>
    Public Sub gf_DirectReport(ByRef strReportName As String, ByVal strEmbeddedName As String, ByRef inData As DataSet, ByRef Rpt_Container As MelbeTor.Rpt_Container, Optional ByRef sPeriod As String = "")
        Try

            Dim outdata As DataSet = New DataSet
            Dim Tempdataset, EmbeddedName, ReportName As String

            ReportName = strReportName
            EmbeddedName = strEmbeddedName
            ' Uses the same report dataset name as pf_ProcessReport, so both paths feed the same
            ' report layout.
            Tempdataset = "DS_Temp_Rpt_QuanliyingSummary"

            ' Assigns the reference, so the report reads the caller's DataSet itself and the new
            ' DataSet above is discarded.
            outdata = inData

            ' sPeriod takes the report-description slot that pf_ProcessReport fills with its
            ' computed title.
            ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, outdata, ReportName, Tempdataset, EmbeddedName, gCompanyName, sPeriod))
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets strReportDesc to a dated title for the two goodwill and cash-flow MI procedures, and to
    ''' an empty string otherwise. It returns False only when building the title throws.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef sParameter As String, ByRef strReportDesc As String) As Boolean
        Try
            gf_RetrieveRecord = True
            Select Case sParameter
                Case "Finproc_Rpt_Goodwill_ExchangedReserve", "Finproc_Rpt_CashFlowErrorTrackMonthlyMI"
                    ' The title is the "PLReportTitle" resource, a space, then the end date of the
                    ' highest period of gCurrentYear, formatted as day, full month name and
                    ' four-digit year.
                    strReportDesc = clsError.resourcesError.GetString("PLReportTitle") & " " & Format(CDate(pclsPeriod.gf_RetrieveRecord(gf_retrieveMaxPeriod(gCurrentYear), "EndDate")), "dd MMMM yyyy")
                Case Else
                    strReportDesc = ""
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            strReportDesc = ""
            gf_RetrieveRecord = False
        End Try

    End Function

    ''' <summary>
    ''' Runs a text command, not a stored procedure, through the shared dataset helper. The
    ''' parameters are passed as an array, so a call may pass none or several.
    ''' </summary>
    Private Function pf_ExecuteQuery(ByVal sSql As String, ByVal ParamArray sqlParams() As SqlClient.SqlParameter) As DataSet
        pf_ExecuteQuery = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, sSql, sqlParams)
    End Function

    ''' <summary>
    ''' Creates an NVarChar parameter with no explicit size and sends Nothing as an empty string.
    ''' Non-string values passed here are converted to String by the call.
    ''' </summary>
    Private Function pf_NewParameter(ByVal sName As String, ByVal sValue As String) As SqlClient.SqlParameter
        pf_NewParameter = New SqlClient.SqlParameter(sName, SqlDbType.NVarChar)
        pf_NewParameter.Value = If(sValue, "")
    End Function

End Class
