' Builds client-side RDLC reports in ReportViewer controls, exports them to Excel files, and
' handles drillthrough clicks by looking up the target in report tables and calling a handler in
' an assembly loaded at run time. The gf_ExecuteReport overloads attach DrillthroughEventHandler
' to every viewer they prepare. A click on a drillthrough link resolves its target through
' Sys_Report_DrillDown and Sys_Report_Main, using a connection object created by reflection and
' methods called by name through CallByName. gf_LoadSecurity fills myLicenseStructure, and the
' first gf_ExecuteReport overload reads it to choose toolbar and menu visibility. Callers set
' frmParentForm before a drillthrough so the report title can be taken from the parent form's
' radio buttons. Most failures are reported with MsgBox, and the method then returns Nothing or
' False.
Imports Microsoft.Reporting.WinForms
Imports System.IO
Imports System.Threading
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices


Public Class clsReportView
    ''' <summary>
    ''' Holds a reference to the dataset most recently bound by a gf_ExecuteReport overload; each
    ''' display call replaces it.
    ''' </summary>
    Dim dsReport As DataSet
    ''' <summary>
    ''' Set by the caller. DrillthroughEventHandler compares this form's Name against two form names
    ''' to decide whether to look the title up from radio buttons, and also passes the form to
    ''' DrillDownRetrieveRecord. When it is Nothing, the title lookup is skipped.
    ''' </summary>
    Public frmParentForm As Form

    '** Structure Definition **'
    Public Structure LicenseStructure
        Public CompanyName As String
        Public CompanyRegister As String
        Public RegisterUser As String
        Public RegisterEmail As String
        Public RegisterUnique As String
        Public RegisterKey As String
        Public ProductID As String
        Public TrialVersion As Boolean
        Public ActivationKey As String
    End Structure

    ''' <summary>
    ''' A value-type field updated in place by gf_LoadSecurity; if the file holds several rows, each
    ''' row overwrites every field, so the last row's values remain.
    ''' </summary>
    Public myLicenseStructure As New LicenseStructure
    '** Structure Definition **'

    Public Function gf_LoadSecurity() As Boolean
        ' Declared as Object so the later .DataSet access is late-bound.
        Dim m_SecuritySourceData As Object
        Dim m_DataRow As DataRow
        Try
            Dim m_DataString As String
            Dim frReadFile As FileStream

            m_SecuritySourceData = New DataTable
            Dim ReadInFile As New DataSet
            ' The license file is expected in the application's startup folder.
            m_DataString = Application.StartupPath & "\FMerge_Security.lic"

            ' FileMode.Open throws when the file is missing. The Catch then shows the error, and
            ' because that path has no Return the function yields False, so gf_ExecuteReport
            ' leaves the toolbar and menus as designed.
            frReadFile = New FileStream(m_DataString, FileMode.Open)
            ReadInFile.ReadXml(frReadFile)
            frReadFile.Close()
            frReadFile.Dispose()

            ' IndexOf returns -1 when the named table is absent, and indexing with -1 throws into
            ' the Catch.
            m_SecuritySourceData = ReadInFile.Tables(ReadInFile.Tables.IndexOf("M_SecurityInformation"))

            ' The loop bound and the rows both come from the first table of the dataset, reached
            ' through the located table's DataSet.
            For i As Integer = 0 To ReadInFile.Tables(0).Rows.Count - 1
                m_DataRow = m_SecuritySourceData.DataSet.Tables(0).Rows(i)

                With m_DataRow
                    ' A DBNull in any column cannot be assigned to a String, so it throws and the
                    ' load reports failure.
                    myLicenseStructure.CompanyName = .Item("CompanyName")
                    myLicenseStructure.CompanyRegister = .Item("CompanyRegister")
                    myLicenseStructure.RegisterUser = .Item("RegisterUser")
                    myLicenseStructure.RegisterEmail = .Item("RegisterEmail")
                    myLicenseStructure.RegisterUnique = .Item("RegisterUnique")
                    myLicenseStructure.RegisterKey = .Item("RegisterKey")
                    myLicenseStructure.ProductID = .Item("ProductID")
                    myLicenseStructure.ActivationKey = .Item("ActivationKey")
                    ' The cell is turned into text and then into a Boolean, so "True"/"False" or
                    ' numeric text such as "1"/"0" are accepted; any other text throws into the
                    ' Catch.
                    myLicenseStructure.TrialVersion = CBool(CStr(.Item("TrialVersion")))
                End With

            Next

            Return True


        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Raised by viewers prepared in gf_ExecuteReport. It finds the clicked report's drill-down
    ''' row, gathers the target report's parameters, fetches its data, and hands the data to a
    ''' function named in the database. The Finally always cancels the event, so the viewer never
    ''' navigates on its own and the target appears only through that function.
    ''' </summary>
    Private Sub DrillthroughEventHandler(ByVal sender As System.Object, ByVal e As Microsoft.Reporting.WinForms.DrillthroughEventArgs)
        ' Stays False when no Sys_Report_DrillDown row matches, which sends control to the second
        ' branch further down.
        Dim blnDuelToReport As Boolean
        Dim thdBP As Threading.Thread = Nothing
        Dim rpView As ErrorProvider = New ErrorProvider

        ' Runs BackgroundProcessBar on its own thread so it keeps running while this handler
        ' blocks the UI thread on queries and reflection. IsBackground lets the process exit
        ' without waiting for it.
        thdBP = New Thread(AddressOf BackgroundProcessBar)
        thdBP.Priority = ThreadPriority.Highest
        thdBP.IsBackground = True
        thdBP.Start()
        Try
            ' e.Report is the drillthrough target, so these are the parameter values supplied by
            ' the clicked link.
            Dim reportParameters As ReportParameterInfoCollection = e.Report.GetParameters
            Dim strReportTitle As String = ""
            Dim m_ReportName As String = ""
            Dim strAssembly As String = ""
            Dim strAssemblyClass As String = ""
            Dim strAssemblyFunction As String = ""
            Dim strCompanyName As String = ""
            Dim strPeriod As String = ""
            Dim strEntity As String = ""
            Dim strIsFunction As String = ""
            Dim strParameterSelect As String = ""
            Dim Rpt_Report As ReportViewer

            Rpt_Report = CType(sender, ReportViewer)
            ' Strips the embedded-resource prefix to get the bare file name used as the lookup
            ' key; for example "FmergeReport.Rpt_A.rdlc" becomes "Rpt_A.rdlc".
            m_ReportName = Replace(Rpt_Report.LocalReport.ReportEmbeddedResource.ToString, "FmergeReport.", "")

            Rpt_Report.Cursor = Cursors.WaitCursor

            Dim asm As Assembly
            Dim AsmName As New AssemblyName
            ' The business DLL is loaded from the startup folder, and every query below goes
            ' through the clsConnection instance created from it.
            AsmName.CodeBase = Application.StartupPath & "\FMergeBusiness.dll"

            asm = Assembly.Load(AsmName)
            Dim t As Type

            t = asm.GetType("FMergeBusiness.clsConnection")

            Dim obj As Object
            ' Calls on obj are late-bound by name through CallByName, so a renamed or missing
            ' method fails only at run time, inside the Catch.
            obj = Activator.CreateInstance(t)
            Dim strSQL As String
            ' Single quotes in the name are doubled so the value stays inside the SQL literal, for
            ' example O'Brien becomes O''Brien.
            strSQL = "SELECT * FROM Sys_Report_DrillDown WHERE ReportName='" & Replace(m_ReportName, "'", "''") & "'"

            Dim dsLookup As DataSet = CallByName(obj, "gf_ExecuteDataset", CallType.Method, strSQL)

            ' Only the first matching row is used.
            If dsLookup.Tables(0).Rows.Count > 0 Then
                strAssembly = dsLookup.Tables(0).Rows(0).Item("AssemblyName").ToString
                strAssemblyClass = dsLookup.Tables(0).Rows(0).Item("AssemblyClass").ToString
                strAssemblyFunction = dsLookup.Tables(0).Rows(0).Item("AssemblyFunction").ToString
                ' From here on m_ReportName names the drill-down target report, not the report
                ' that was clicked.
                m_ReportName = dsLookup.Tables(0).Rows(0).Item("ReportDrillDown")
                blnDuelToReport = CBool(dsLookup.Tables(0).Rows(0).Item("DuelToReport"))
                ' Kept as text and converted with CBool only when the fetch method is chosen.
                strIsFunction = dsLookup.Tables(0).Rows(0).Item("IsFunction")

                If blnDuelToReport = True Then
                    Dim strSQL2 As String
                    ' Returns one row per parameter detail of the target report, each carrying the
                    ' main row's Description and ParameterSelect. dsLookup is replaced by this
                    ' result, and its row count later sizes the parameter array.
                    strSQL2 = "SELECT Sys_Report_Main.ReportName,Sys_Report_Main.Description, Sys_Report_Detail.ReportParameterId, Sys_Report_Detail.ParameterName, Sys_Report_Detail.ParameterValue, Sys_Report_Detail.ParameterID, Sys_Report_Detail.ParameterHideColumn, Sys_Report_Main.ParameterSelect FROM Sys_Report_Main INNER JOIN Sys_Report_Detail ON Sys_Report_Main.ReportId = Sys_Report_Detail.ReportId WHERE (Sys_Report_Main.ReportName = '" & Replace(CStr(dsLookup.Tables(0).Rows(0).Item("ReportDrillDown")), "'", "''") & "')"

                    dsLookup = CallByName(obj, "gf_ExecuteDataset", CallType.Method, strSQL2)

                    ' Needs at least one detail row; an empty result throws here and lands in the
                    ' Catch.
                    strReportTitle = dsLookup.Tables(0).Rows(0).Item("Description")

                End If
            End If

            'report title

            If Not frmParentForm Is Nothing Then
                ' For these two parent forms, the title may be overridden by a checked radio
                ' button. strReportTitle is passed ByRef so gf_FindFormControl can overwrite it.
                ' The flag chooses the listing procedures for the financial-statement form.
                If frmParentForm.Name = "Rpt_Reports_Segment" Then
                    Dim v_Control As Control

                    For Each v_Control In frmParentForm.Controls
                        ' Only child controls that contain other controls are searched, so radio
                        ' buttons placed directly on the form are not examined.
                        If v_Control.Controls.Count > 0 Then
                            gf_FindFormControl(v_Control, strReportTitle, obj, False)
                        End If
                    Next
                ElseIf frmParentForm.Name = "Rpt_Reports_Segment_FinancialStatement" Then
                    Dim v_Control As Control

                    For Each v_Control In frmParentForm.Controls
                        If v_Control.Controls.Count > 0 Then
                            gf_FindFormControl(v_Control, strReportTitle, obj, True)
                        End If
                    Next

                End If

            End If

            'report title

            If blnDuelToReport = True Then

                ' .Count here is the number of parameter detail rows returned by the join.
                With dsLookup.Tables(0).Rows
                    If .Count > 0 Then

                        strParameterSelect = dsLookup.Tables(0).Rows(0).Item("ParameterSelect").ToString
                        Dim gvar_ParamVal() As SqlParameter
                        ' ReDim with Count gives Count+1 slots: slot 0 holds @GroupCode and the
                        ' report parameters fill from slot 1. For example, 3 detail rows give
                        ' slots 0..3, which fit a report with 3 parameters. More report parameters
                        ' than detail rows overflow the array and throw, while fewer leave the
                        ' trailing slots as Nothing.
                        ReDim gvar_ParamVal(.Count)

                        gvar_ParamVal(0) = New SqlParameter("@GroupCode", SqlDbType.NVarChar, 20)
                        ' The company ID is read as a property (CallType.Get) of the connection
                        ' object.
                        gvar_ParamVal(0).Value = CallByName(obj, "gfReturnCompanyID", CallType.Get)

                        For count As Integer = 0 To reportParameters.Count - 1
                            ' Each report parameter becomes "@" plus its name, typed NVarChar(20);
                            ' a multi-valued parameter contributes only its first value.
                            gvar_ParamVal(count + 1) = New SqlParameter("@" & reportParameters(count).Name & "", SqlDbType.NVarChar, 20)

                            If reportParameters(count).Values.Count <> 0 Then
                                gvar_ParamVal(count + 1).Value = reportParameters(count).Values(0)
                            Else
                                ' A parameter that has no values gets Nothing rather than a value.
                                gvar_ParamVal(count + 1).Value = Nothing
                            End If

                        Next

                        ' Special case: when the last slot of the array holds this value, the
                        ' monthly minority-interest drill-down switches to the exchange-reserve
                        ' report and title.
                        If m_ReportName = "Rpt_W_MinorityInterestShareofProfit_Monthly.rdlc" Then
                            If gvar_ParamVal(gvar_ParamVal.Length - 1).Value = "W_MIForeignExchangeReserve" Then
                                m_ReportName = "Rpt_W_MIForeignExchangeReserve_Monthly.rdlc"
                                strReportTitle = "Noncontrolling Interest's Share of Exchange Reserve"
                            End If
                        End If

                        ' IsFunction False runs the stored procedure named in ParameterSelect
                        ' directly. True delegates the fetch to DrillDownRetrieveRecord, passing
                        ' the original clicked report name because that method repeats the
                        ' Sys_Report_DrillDown lookup itself.
                        If Not CBool(strIsFunction) Then
                            dsLookup = CallByName(obj, "gf_ExecuteStoredProcedureDataSet", CallType.Method, 4, strParameterSelect, gvar_ParamVal)
                        Else
                            dsLookup = DrillDownRetrieveRecord(Replace(Rpt_Report.LocalReport.ReportEmbeddedResource.ToString, "FmergeReport.", ""), gvar_ParamVal, obj, strParameterSelect, frmParentForm, strReportTitle)
                        End If

                        ' For these two cash-flow supporting reports, the company-name text is
                        ' built from lookups; for example a description "X" and period "P1" give
                        ' "X (Period P1 - Current Period)".
                        If m_ReportName = "Rpt_CashFlowForex_Wizard_Entity_Supporting.rdlc" Or (m_ReportName = "Rpt_CashFlowForex_Entity_SupportingReport.rdlc") Then
                            Dim strCode As String = gf_RetrieveDesc(1, gvar_ParamVal, "@Fin_SubCategoryCode", obj)
                            Dim strPeriodTo As String = gf_RetrieveDesc(2, gvar_ParamVal, "@FinToPeriod", obj)

                            strCompanyName = strCode & " (Period " & strPeriodTo & " - Current Period)"
                        End If

                        ' An empty result, such as the empty DataSet that DrillDownRetrieveRecord
                        ' returns on failure, shows nothing and raises no message.
                        If dsLookup.Tables.Count > 0 Then

                            If dsLookup.Tables(0).Rows.Count > 0 Then
                                Dim asmm As Assembly
                                Dim AsmNamee As New AssemblyName
                                ' The assembly file name comes from the drill-down row and is
                                ' resolved against the startup folder.
                                AsmNamee.CodeBase = Application.StartupPath & "\" & strAssembly

                                asmm = Assembly.Load(AsmNamee)
                                Dim tt As Type

                                tt = asmm.GetType(strAssemblyClass)

                                Dim objObject As Object
                                objObject = Activator.CreateInstance(tt)

                                ' The target function receives the title, target report name,
                                ' data, a new Rpt_Container form and the company-name text, in
                                ' that order.
                                CallByName(objObject, strAssemblyFunction, CallType.Method, strReportTitle, m_ReportName, dsLookup, New Rpt_Container, strCompanyName)

                            End If
                        End If

                    End If
                End With
            Else

                '1. Modify ObreRix.exe assembly class to 'ObreRix.clsMain'
                '2. Remove ObreRix.dll
                strAssemblyClass = "ObreRix.clsMain"

                ' Parameters are read by position as company, period and entity. A report with one
                ' or two parameters throws here, and one with none passes empty strings.
                If reportParameters.Count > 0 Then
                    strCompanyName = reportParameters(0).Values(0)
                    strPeriod = reportParameters(1).Values(0)
                    strEntity = reportParameters(2).Values(0)
                End If

                Dim asmm As Assembly
                Dim AsmNamee As New AssemblyName
                ' This branch always loads the executable from the startup folder and uses the
                ' fixed class set above. Only the function name comes from the drill-down row, and
                ' it stays empty when no row matched.
                AsmNamee.CodeBase = Application.StartupPath & "\ObreRix.exe"

                asmm = Assembly.Load(AsmNamee)
                Dim tt As Type

                tt = asmm.GetType(strAssemblyClass)

                Dim objObject As Object
                objObject = Activator.CreateInstance(tt)

                CallByName(objObject, strAssemblyFunction, CallType.Method, strCompanyName, strPeriod, strEntity)

            End If

            ' Restores the cursor that was set to wait at the start.
            Rpt_Report.Cursor = Cursors.Default

            ' Holds the handler for one second before the Finally turns off the loading indicator.
            Thread.Sleep(1000)
        Catch ex As Exception
            MsgBox(ex.Message)

            ' If an abort was requested on this thread, ResetAbort cancels it so the handler can
            ' finish its Finally normally.
            If (Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                Thread.ResetAbort()
            End If
            Thread.Sleep(1000)
            ' Turns off the loading indicator on the default SplashFrom instance.
            SplashFrom.LoadingCircle1.Active = False
        Finally
            ' DrillthroughEventArgs derives from CancelEventArgs; setting Cancel stops the viewer
            ' from opening the target report itself.
            CType(e, System.ComponentModel.CancelEventArgs).Cancel = True
            ' Pumps pending window messages before the indicator is switched off.
            System.Windows.Forms.Application.DoEvents()
            ' Repeated here so the indicator is also switched off when the handler succeeds.
            SplashFrom.LoadingCircle1.Active = False
        End Try

    End Sub
    ''' <summary>
    ''' Finds the clicked report's drill-down target in Sys_Report_Main to get an assembly, class
    ''' and function. It loads that class from the startup folder and calls the function with the
    ''' report name, parameter array, stored procedure name and parent form, and returns the DataSet
    ''' it produces.
    ''' </summary>
    Private Function DrillDownRetrieveRecord(ByRef strReportName As String, ByRef ParamValue() As SqlClient.SqlParameter, ByRef objData As Object, ByRef strStoredProc As String, ByRef frmParentForm As Form, ByVal strReportTitle As String) As DataSet
        Try
            Dim strAssembly As String = ""
            Dim strAssemblyClass As String = ""
            Dim strAssemblyFunction As String = ""

            Dim ds As DataSet = CallByName(objData, "gf_ExecuteDataset", CallType.Method, _
                                           "SELECT * FROM Sys_Report_DrillDown WHERE ReportName='" & Replace(strReportName, "'", "''") & "'")
            ' With no drill-down row the three names stay empty, so the load below targets the
            ' bare startup folder and fails into the Catch.
            If ds.Tables(0).Rows.Count > 0 Then
                ' NOLOCK reads the row without waiting on other transactions' locks.
                Dim strSQL As String = "SELECT AssemblyClass, AssemblyName, AssemblyFunction FROM Sys_Report_Main WITH (NOLOCK) WHERE ReportName = '" & Replace(CStr(ds.Tables(0).Rows(0).Item("ReportDrillDown")), "'", "''") & "'"
                ' Releases the first lookup result before the variable is reused for the second
                ' query.
                ds.Dispose()
                ds = CallByName(objData, "gf_ExecuteDataset", CallType.Method, strSQL)
                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                With .Rows(0)
                                    ' A DBNull in any of these columns throws on assignment and
                                    ' ends in the Catch.
                                    strAssembly = .Item("AssemblyName")
                                    strAssemblyClass = .Item("AssemblyClass")
                                    strAssemblyFunction = .Item("AssemblyFunction")
                                End With
                            End If
                        End With
                    End If
                End With
            End If

            Dim asmm As Assembly
            Dim AsmNamee As New AssemblyName
            AsmNamee.CodeBase = Application.StartupPath & "\" & strAssembly

            asmm = Assembly.Load(AsmNamee)
            Dim tt As Type

            tt = asmm.GetType(strAssemblyClass)

            Dim objObject As Object
            objObject = Activator.CreateInstance(tt)

            ' A return value that is not a DataSet fails on this assignment and also ends in the
            ' Catch.
            ds = CallByName(objObject, strAssemblyFunction, CallType.Method, strReportName, ParamValue, strStoredProc, frmParentForm)

            Return ds

        Catch ex As Exception
            MsgBox(ex.ToString)
            ' The empty DataSet has no tables, so the caller's Tables.Count check skips showing a
            ' report.
            Return New DataSet
        End Try

    End Function

    ''' <summary>
    ''' Walks a control tree recursively. For each checked radio button named rdIndustries,
    ''' rdLocation or rdAssets, it picks a stored procedure name (the _New variant, or the Listing
    ''' variant when bisListing is True). It then sets strReportTitle to the Sys_Report_Main
    ''' Description whose ParameterSelect equals that name. When several matches are checked, the
    ''' last one visited wins.
    ''' </summary>
    Private Sub gf_FindFormControl(ByRef ctrl As Control, ByRef strReportTitle As String, ByRef objData As Object, ByRef bisListing As Boolean)
        Dim gvar_SQL As String
        ' The enumerator is taken from the parent's Controls once, at loop start, and ctrl then
        ' names each child in turn.
        For Each ctrl In ctrl.Controls
            If TypeOf ctrl Is RadioButton Then
                Dim rdTemp As New RadioButton()
                rdTemp = ctrl
                ' Reset for every radio button, so an unchecked or unrecognised button triggers no
                ' query.
                gvar_SQL = ""
                If rdTemp.Name = "rdIndustries" Then
                    If rdTemp.Checked = True Then
                        If Not bisListing Then
                            gvar_SQL = "Finproc_Trx_JournalReport_Industries_New"
                        Else
                            gvar_SQL = "Finproc_Trx_JournalReport_Listing_Industries"
                        End If
                    End If
                End If

                If rdTemp.Name = "rdLocation" Then
                    If rdTemp.Checked = True Then
                        If Not bisListing Then
                            gvar_SQL = "Finproc_Trx_JournalReport_Location_New"
                        Else
                            gvar_SQL = "Finproc_Trx_JournalReport_Listing_Location"
                        End If
                    End If
                End If

                If rdTemp.Name = "rdAssets" Then
                    If rdTemp.Checked = True Then
                        If Not bisListing Then
                            gvar_SQL = "Finproc_Trx_JournalReport_Assets_New"
                        Else
                            gvar_SQL = "Finproc_Trx_JournalReport_Listing_Assets"
                        End If
                    End If
                End If


                Dim strTmp As String = ""
                Dim dsTmp As New DataSet
                ' A name is chosen only when a matching button is checked, so no query runs
                ' otherwise.
                If gvar_SQL <> "" Then
                    strTmp = "SELECT Description FROM Sys_Report_Main WITH (NOLOCK) WHERE ParameterSelect = '" & gvar_SQL & "'"
                    dsTmp = CallByName(objData, "gf_ExecuteDataset", CallType.Method, strTmp)
                    With dsTmp
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    ' Only the first row is used; when no row matches, the title
                                    ' passed in is left unchanged.
                                    strReportTitle = .Rows(0).Item("Description")
                                End If
                            End With
                        End If
                    End With
                End If

            Else
                ' Any control that is not a radio button but has children is searched in turn.
                If ctrl.Controls.Count > 0 Then
                    gf_FindFormControl(ctrl, strReportTitle, objData, bisListing)
                End If
            End If

        Next

    End Sub


    ''' <summary>
    ''' Builds a new Rpt_Container hosting a fresh ReportViewer bound to the first table of
    ''' inDataset. It applies trial-license restrictions and returns the form for the caller to
    ''' show. On an exception it shows the message and returns Nothing.
    ''' </summary>
    Public Function gf_ExecuteReport(ByRef Rpt_Container As Rpt_Container, ByVal inDataset As DataSet, ByRef sReportName As String, ByRef sDatasetSource As String, ByRef sEmbeddedReportName As String, _
                                     Optional ByVal sCompanyName As String = "", _
                                     Optional ByRef sPeriod As String = "") As Form
        Try

            ' Disposes the caller's container; the caller's variable still refers to that disposed
            ' form and must be replaced with the returned one.
            Rpt_Container.Dispose()
            Dim Rpt_Container_New As New Rpt_Container
            ' Disposes the viewer that comes with the new container, because a viewer created here
            ' takes its place.
            Rpt_Container_New.RptViewer.Dispose()
            Dim Rpt_Viewer As New ReportViewer
            AddHandler Rpt_Viewer.Drillthrough, New Microsoft.Reporting.WinForms.DrillthroughEventHandler(AddressOf Me.DrillthroughEventHandler)

            ' Three slots: ReportName, CompanyName and an optional Period.
            Dim rpParam(2) As ReportParameter
            Rpt_Container_New.Cursor = Cursors.WaitCursor
            Rpt_Container_New.WindowState = FormWindowState.Normal
            Rpt_Container_New.StartPosition = FormStartPosition.CenterScreen
            ' Sizes the form to the primary screen's working area.
            Rpt_Container_New.Width = Screen.PrimaryScreen.WorkingArea.Width
            Rpt_Container_New.Height = Screen.PrimaryScreen.WorkingArea.Height

            ' Reset clears any previous report definition before the embedded resource is
            ' assigned.
            Rpt_Viewer.Reset()
            Rpt_Viewer.LocalReport.ReportEmbeddedResource = "FmergeReport." & sEmbeddedReportName
            Rpt_Viewer.Name = sReportName
            ' Only the first table is bound, under the name sDatasetSource, which has to match the
            ' dataset name inside the RDLC.
            Rpt_Viewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))
            rpParam(0) = New ReportParameter("ReportName", sReportName)
            rpParam(1) = New ReportParameter("CompanyName", sCompanyName)

            ' Period is sent only when non-empty; for example sPeriod = "" passes just ReportName
            ' and CompanyName.
            If sPeriod <> "" Then
                rpParam(2) = New ReportParameter("Period", sPeriod)
            End If

            If sPeriod = "" Then
                Rpt_Viewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1)})
            Else
                Rpt_Viewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1), rpParam(2)})
            End If

            dsReport = inDataset
            ' Starts processing the report with the data and parameters set above.
            Rpt_Viewer.RefreshReport()

            Rpt_Container_New.Text = sReportName

            'retrieve user license
            If gf_LoadSecurity() Then
                ' Trial mode hides the viewer toolbar and the Actions and View menus.
                If myLicenseStructure.TrialVersion Then
                    Rpt_Viewer.ShowToolBar = False

                    Rpt_Container_New.MenuStrip.Items.Item("ActionsToolStripMenuItem").Visible = False
                    Rpt_Container_New.MenuStrip.Items.Item("ViewToolStripMenuItem").Visible = False


                Else
                    Rpt_Viewer.ShowToolBar = True
                    ' The full version also clears the viewer's background image.
                    Rpt_Viewer.BackgroundImage = Nothing

                    Rpt_Container_New.MenuStrip.Items.Item("ActionsToolStripMenuItem").Visible = True
                    Rpt_Container_New.MenuStrip.Items.Item("ViewToolStripMenuItem").Visible = True

                End If
            End If

            ' SendToBack puts the filled viewer last in docking order, so the menu strip keeps its
            ' docked space and the viewer fills the rest.
            Rpt_Container_New.Controls.Add(Rpt_Viewer)
            Rpt_Viewer.Dock = DockStyle.Fill
            Rpt_Viewer.SendToBack()

            ' Scans the container's controls by their ToString text. A match re-applies Fill
            ' docking to that viewer and moves the menu strip to the back of the z-order.
            For intCnt As Integer = 0 To Rpt_Container_New.Controls.Count - 1
                If Rpt_Container_New.Controls(intCnt).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                    Rpt_Viewer = DirectCast(Rpt_Container_New.Controls(intCnt), ReportViewer)
                    Rpt_Viewer.Dock = DockStyle.Fill
                    Rpt_Container_New.MenuStrip.SendToBack()
                End If
            Next intCnt

            Rpt_Container_New.Cursor = Cursors.Default
            Return Rpt_Container_New

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Like the first overload, but it always sends all three parameters, with Period possibly
    ''' empty, and skips the license check.
    ''' </summary>
    Public Function gf_ExecuteReport(ByRef blnSpecial As Boolean, ByRef Rpt_Container As Rpt_Container, _
                                    ByVal inDataset As DataSet, ByRef sReportName As String, ByRef sDatasetSource As String,
                                    ByRef sEmbeddedReportName As String, _
                                    Optional ByVal sCompanyName As String = "", _
                                    Optional ByVal sPeriod As String = "") As Form
        Try

            'NOTE: This SubClass is purposely for Special Report that 
            'uses the same param value throughout that tailor to their requirement
            Rpt_Container.Dispose()
            ' The caller's container has already been disposed by this point, so the early exit
            ' below still leaves the caller without a usable form.
            Dim Rpt_Container_New As New Rpt_Container
            Rpt_Container_New.RptViewer.Dispose()
            Dim Rpt_Viewer As New ReportViewer
            AddHandler Rpt_Viewer.Drillthrough, New Microsoft.Reporting.WinForms.DrillthroughEventHandler(AddressOf Me.DrillthroughEventHandler)

            Dim rpParam(2) As ReportParameter
            Rpt_Container_New.Cursor = Cursors.WaitCursor
            Rpt_Container_New.WindowState = FormWindowState.Normal
            Rpt_Container_New.StartPosition = FormStartPosition.CenterScreen
            Rpt_Container_New.Width = Screen.PrimaryScreen.WorkingArea.Width
            Rpt_Container_New.Height = Screen.PrimaryScreen.WorkingArea.Height

            Rpt_Viewer.Reset()
            Rpt_Viewer.LocalReport.ReportEmbeddedResource = "FmergeReport." & sEmbeddedReportName
            Rpt_Viewer.Name = sReportName
            If inDataset.Tables.Count > 0 Then
                Rpt_Viewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))

            Else
                ' With no tables the function ends here and returns Nothing.
                Exit Function
            End If

            rpParam(0) = New ReportParameter("ReportName", sReportName)
            rpParam(1) = New ReportParameter("CompanyName", sCompanyName)
            ' Period is always set, even when sPeriod is empty.
            rpParam(2) = New ReportParameter("Period", sPeriod)

            Rpt_Viewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1), rpParam(2)})
            dsReport = inDataset
            Rpt_Viewer.RefreshReport()

            Rpt_Container_New.Text = sReportName
            Rpt_Container_New.Controls.Add(Rpt_Viewer)
            Rpt_Viewer.Dock = DockStyle.Fill
            Rpt_Viewer.SendToBack()

            For intCnt As Integer = 0 To Rpt_Container_New.Controls.Count - 1
                If Rpt_Container_New.Controls(intCnt).ToString = "Microsoft.Reporting.WinForms.ReportViewer" Then
                    Rpt_Viewer = DirectCast(Rpt_Container_New.Controls(intCnt), ReportViewer)
                    Rpt_Viewer.Dock = DockStyle.Fill
                    Rpt_Container_New.MenuStrip.SendToBack()
                End If
            Next intCnt

            Rpt_Container_New.Cursor = Cursors.Default
            Return Rpt_Container_New

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Prepares the caller's existing viewer in place instead of building a new form. It returns
    ''' True on success, and False when the dataset has no tables or an exception occurs.
    ''' </summary>
    Public Function gf_ExecuteReport(ByRef blnSpecial As Boolean, ByRef RptViewer As ReportViewer, _
                                    ByVal inDataset As DataSet, ByRef sReportName As String, _
                                    ByRef sDatasetSource As String, _
                                    ByRef sEmbeddedReportName As String, _
                                    Optional ByVal sCompanyName As String = "", _
                                    Optional ByVal sPeriod As String = "") As Boolean
        Try
            'NOTE: This SubClass is purposely for Special Report that 
            'uses the same param value throughout that tailor to their requirement

            RemoveHandler RptViewer.Drillthrough, New Microsoft.Reporting.WinForms.DrillthroughEventHandler(AddressOf Me.DrillthroughEventHandler)
            ' Removing before adding keeps the handler attached once, even when the same viewer is
            ' prepared repeatedly.
            AddHandler RptViewer.Drillthrough, New Microsoft.Reporting.WinForms.DrillthroughEventHandler(AddressOf Me.DrillthroughEventHandler)

            Dim rpParam(2) As ReportParameter
            RptViewer.Reset()
            RptViewer.LocalReport.ReportEmbeddedResource = "FmergeReport." & sEmbeddedReportName
            RptViewer.Name = sReportName
            If inDataset.Tables.Count > 0 Then
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))
            Else
                ' No Return on this path, so the function yields False.
                Exit Function
            End If
            rpParam(0) = New ReportParameter("ReportName", sReportName)
            rpParam(1) = New ReportParameter("CompanyName", sCompanyName)
            rpParam(2) = New ReportParameter("Period", sPeriod)

            RptViewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1), rpParam(2)})
            dsReport = inDataset
            RptViewer.RefreshReport()
            ' The toolbar is shown regardless of license state.
            RptViewer.ShowToolBar = True
            Return True

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Renders the report to Excel bytes and writes them to strLocation\strEntity.xls. It returns
    ''' True when the write succeeds, and disposes the viewer once the write has been attempted.
    ''' </summary>
    Public Function gf_ExecuteExcel(ByRef blnSpecial As Boolean, ByRef RptViewer As ReportViewer, _
                                    ByVal inDataset As DataSet, ByRef sReportName As String, _
                                    ByRef sDatasetSource As String, _
                                    ByRef sEmbeddedReportName As String, _
                                    Optional ByVal sCompanyName As String = "", _
                                    Optional ByVal sPeriod As String = "", _
                                    Optional ByVal strLocation As String = "", _
                                    Optional ByVal strEntity As String = "") As Boolean


        Dim renderBytes As Byte()
        Dim mimeType As String
        Dim encoding As String
        Dim stream As System.IO.FileStream
        Dim extension As String
        Dim warnings As Warning() = Nothing
        Dim streamIds As String() = Nothing
        Dim strPath As String

        mimeType = String.Empty
        encoding = String.Empty
        extension = String.Empty

        ' For example strLocation "Out" and strEntity "E01" give "Out\E01.xls".
        strPath = strLocation & "\" & strEntity & ".xls"

        '** Parameter Configuration **'
        Dim rpParam(2) As ReportParameter

        '** Clear All Previous Report Data **'
        RptViewer.Reset()
        RptViewer.LocalReport.ReportEmbeddedResource = "FmergeReport." & sEmbeddedReportName
        RptViewer.Name = sReportName


        If inDataset.Tables.Count > 0 Then
            RptViewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))
        Else
            ' Returns before anything is rendered when the dataset has no tables.
            Return False
        End If

        '** Configure Report Parameter **'
        rpParam(0) = New ReportParameter("ReportName", sReportName)
        rpParam(1) = New ReportParameter("CompanyName", sCompanyName)
        rpParam(2) = New ReportParameter("Period", sPeriod)

        '** Set into Report Viewer **'
        RptViewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1), rpParam(2)})

        RptViewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(0)))

        ' Render is outside any Try, so a rendering error propagates to the caller; the out
        ' arguments receive the MIME type, encoding and extension.
        renderBytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, extension, streamIds, warnings)

        ' FileMode.Create overwrites an existing file. Opening the file is also outside the Try,
        ' so a bad path throws to the caller.
        stream = New System.IO.FileStream(strPath, IO.FileMode.Create)
        Try
            stream.Write(renderBytes, 0, renderBytes.Length)
            Return True
        Catch ex As Exception
            ' Only a failure while writing the bytes is turned into False.
            Return False
        Finally
            stream.Flush()
            stream.Dispose()
            ' The viewer is disposed after every write attempt, so the caller cannot reuse it.
            RptViewer.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Same render-and-write flow as gf_ExecuteExcel, except that the file name comes from
    ''' sFileName and every table in inDataset is added as a data source named sDatasetSource.
    ''' </summary>
    Public Function gf_ExportExcel(ByRef RptViewer As ReportViewer, _
                                   ByVal inDataset As DataSet, ByRef sReportName As String, _
                                   ByRef sDatasetSource As String, _
                                   ByRef sEmbeddedReportName As String, _
                                   Optional ByVal sCompanyName As String = "", _
                                   Optional ByVal sPeriod As String = "", _
                                   Optional ByVal strLocation As String = "", _
                                   Optional ByRef sFileName As String = "") As Boolean

        Dim renderBytes As Byte()
        Dim mimeType As String
        Dim encoding As String
        Dim stream As System.IO.FileStream
        Dim extension As String
        Dim warnings As Warning() = Nothing
        Dim streamIds As String() = Nothing
        Dim strPath As String

        mimeType = String.Empty
        encoding = String.Empty
        extension = String.Empty

        ' For example strLocation "Out" and sFileName "Summary" give "Out\Summary.xls".
        strPath = strLocation & "\" & sFileName & ".xls"

        '** Parameter Configuration **'
        Dim rpParam(2) As ReportParameter

        '** Clear All Previous Report Data **'
        RptViewer.Reset()
        RptViewer.LocalReport.ReportEmbeddedResource = "FmergeReport." & sEmbeddedReportName
        RptViewer.Name = sReportName

        If inDataset.Tables.Count > 0 Then
            For count As Integer = 0 To inDataset.Tables.Count - 1
                ' All tables are registered under the same data source name.
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(sDatasetSource, inDataset.Tables(count)))
            Next

        Else
            Return False
        End If

        '** Configure Report Parameter **'
        rpParam(0) = New ReportParameter("ReportName", sReportName)
        rpParam(1) = New ReportParameter("CompanyName", sCompanyName)
        rpParam(2) = New ReportParameter("Period", sPeriod)

        '** Set into Report Viewer **'
        RptViewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1), rpParam(2)})

        RptViewer.Refresh()

        ' Rendering errors are not caught here and reach the caller.
        renderBytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, extension, streamIds, warnings)

        ' Overwrites any existing file of that name.
        stream = New System.IO.FileStream(strPath, IO.FileMode.Create)
        Try
            stream.Write(renderBytes, 0, renderBytes.Length)
            Return True
        Catch ex As Exception
            Return False
        Finally
            stream.Flush()
            stream.Dispose()
            ' Disposes the caller's viewer after every write attempt.
            RptViewer.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Renders to Excel with only ReportName and CompanyName parameters, binding each table under
    ''' its own TableName, and writes the result to strLocation\stringName.xls.
    ''' </summary>
    Public Function gf_ExecuteExcel2ReportPara(ByRef RptViewer As ReportViewer, _
                                        ByVal inDataset As DataSet, ByRef sReportName As String, _
                                        ByRef sDatasetSource As String, _
                                        ByRef sEmbeddedReportName As String, ByRef stringName As String, _
                                        ByRef sCompanyName As String, _
                                        Optional ByVal sPeriod As String = "", _
                                        Optional ByVal strLocation As String = "") As Boolean


        Dim renderBytes As Byte()
        Dim mimeType As String
        Dim encoding As String
        Dim stream As System.IO.FileStream
        Dim extension As String
        Dim warnings As Warning() = Nothing
        Dim streamIds As String() = Nothing
        Dim strPath As String

        mimeType = String.Empty
        encoding = String.Empty
        extension = String.Empty

        strPath = strLocation & "\" & stringName & ".xls"


        '** Parameter Configuration **'
        Dim rpParam(1) As ReportParameter

        '** Clear All Previous Report Data **'
        RptViewer.Reset()
        RptViewer.LocalReport.ReportEmbeddedResource = "FmergeReport." & sEmbeddedReportName
        RptViewer.Name = sReportName


        If inDataset.Tables.Count > 0 Then
            For count As Integer = 0 To inDataset.Tables.Count - 1
                ' Each RDLC dataset name has to equal a table's TableName for its data to appear.
                RptViewer.LocalReport.DataSources.Add(New ReportDataSource(inDataset.Tables(count).TableName, inDataset.Tables(count)))
            Next

        Else
            Return False
        End If

        '** Configure Report Parameter **'
        rpParam(0) = New ReportParameter("ReportName", sReportName)
        rpParam(1) = New ReportParameter("CompanyName", sCompanyName)

        '** Set into Report Viewer **'
        RptViewer.LocalReport.SetParameters(New ReportParameter() {rpParam(0), rpParam(1)})

        RptViewer.Refresh()

        renderBytes = RptViewer.LocalReport.Render("Excel", Nothing, mimeType, encoding, extension, streamIds, warnings)

        ' Overwrites any existing file; errors from Render or from opening the file reach the
        ' caller.
        stream = New System.IO.FileStream(strPath, IO.FileMode.Create)
        Try
            stream.Write(renderBytes, 0, renderBytes.Length)
            Return True
        Catch ex As Exception
            Return False
        Finally
            stream.Flush()
            stream.Dispose()
            ' Disposes the caller's viewer after every write attempt.
            RptViewer.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Looks up the value of the named parameter in ParamValue and turns it into display text.
    ''' iType 1 returns the cash-flow sub-category Description and iType 2 returns the period's
    ''' FiscalPeriod. Any failure returns "".
    ''' </summary>
    Private Function gf_RetrieveDesc(ByRef iType As Int32, ByRef ParamValue() As SqlParameter, ByRef sSearchParameterName As String, ByRef objData As Object) As String
        Try
            Dim strSQL As String = ""
            Dim sReturnParamValue As String = ""
            Dim dsLookUp As New DataSet
            ' Used as the lookup code when the named parameter is absent.
            Dim strRet As String = "0"

            ' The loop does not stop at a match, so the last parameter with that name wins. An
            ' unfilled Nothing slot in the array throws here, and the Catch returns "".
            For cnt As Int32 = 0 To ParamValue.Length - 1
                If ParamValue(cnt).ParameterName = sSearchParameterName Then
                    strRet = ParamValue(cnt).Value
                End If
            Next

            ' For example, "@FinToPeriod" holding "P12" queries M_Period for code 'P12'. Any other
            ' iType leaves the query empty.
            Select Case iType
                Case 1 'FS - Segmental
                    strSQL = "SELECT * FROM M_CashFlow_SubCategory WITH (NOLOCK) WHERE Fin_SubCategoryCode = '" & Replace(strRet, "'", "''") & "'"
                Case 2
                    strSQL = "SELECT * FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code = '" & Replace(strRet, "'", "''") & "'"
            End Select
            ' Runs through the same late-bound connection method used by the drillthrough handler.
            dsLookUp = CallByName(objData, "gf_ExecuteDataset", CallType.Method, strSQL)

            With dsLookUp
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            With .Rows(0)
                                Select Case iType
                                    Case 1 'FS - Segmental
                                        sReturnParamValue = .Item("Description")
                                    Case 2
                                        sReturnParamValue = .Item("FiscalPeriod")
                                End Select

                            End With
                        End If
                    End With
                End If
            End With

            ' Returns "" when the lookup finds no row.
            Return sReturnParamValue
        Catch ex As Exception
            Return ""
        End Try
    End Function


End Class
