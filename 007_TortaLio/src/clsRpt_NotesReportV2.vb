' Builds a notes-to-the-financial report from lookup selections on a form. One `gf_IntializeForm`
' overload binds the group, entity, period, transaction, category and view lookups to their
' queries; the other fills a grid of note setups and adds a tickable "Select" column.
' `gf_Validate` checks those controls in turn and passes back the `Fin_Notes_Code` of the ticked
' grid row through `intCustomize`. `gf_ProcessReportV2` then maps the lookup IDs and option flags
' to parameters of `Finproc_Rpt_NotesReport_Ver2`. It works out the date text for the heading,
' then shows the result, renders it into a given viewer, or merges it into a shared DataSet that a
' later call with `blnGroupLoad` set displays as one report.
Imports FMergeBusiness
Imports DrateTix
Imports MelbeTor
Imports System.Data.SqlClient

Public Class clsRpt_NotesReportV2
    Inherits clsData

    ''' <summary>
    ''' Report helper used for every render in `gf_ProcessReportV2`, whether into a new container
    ''' form or an existing viewer.
    ''' </summary>
    Private gclsReport As New clsReportView
    ''' <summary>
    ''' Year label for the form; set from `CurrentYear` on initialisation and copied into
    ''' `lblFromPeriod`.
    ''' </summary>
    Public pgTransactionYearType As String   '--TC004
    ''' <summary>
    ''' Used only to read a period's `EndDate` by period code when building the report's date text.
    ''' </summary>
    Dim pclsPeriod As New clsPeriod
    ''' <summary>
    ''' The parameterless base overrides from here down have empty bodies; a Boolean function that
    ''' never assigns its result returns False in VB.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' No data is loaded through the base retrieve path; the screen's data comes from
    ''' `gf_ProcessReportV2`.
    ''' </summary>
    Public Overrides Function gf_RetrieveRecord() As System.Data.DataSet
        Return Nothing

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function


    '-----------------------------------------------------------------------------------------------------
    '-- TC001 :  08/02/2010
    '-----------------------------------------------------------------------------------------------------
    Public Overloads Function gf_IntializeForm(ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
        , ByRef cboGroup As DrateTix.FMerge_LookUp _
        , ByRef cboEntity As DrateTix.FMerge_LookUp _
        , ByRef lblFromPeriod As Label _
        , ByRef cboTransaction As DrateTix.FMerge_LookUp _
        , ByRef cboCategory As DrateTix.FMerge_LookUp _
        , ByRef cboView As DrateTix.FMerge_LookUp) As Boolean
        ' Any exception while binding the lookups goes to the shared error handler, and the
        ' function then returns False.
        Try
            ' Must be set before the label is filled further down, which shows this same value.
            pgTransactionYearType = CurrentYear   '--TC004
            'Intialize Control
            With cboGroup
                ' Group lookup lists only entities flagged `IsGroup` within the current group
                ' code, joined to the detail table for their descriptions, and displays the
                ' description.
                .ConnectionString = strConnection
                '-----------------------------------------------------
                .SetQuerry = "SELECT " & _
                              "M_Entity_Main.Fin_Entity_Main_Code," & _
                              "M_Entity_Details.Description " & _
                              " FROM M_Entity_Main WITH (NOLOCK) " & _
                              "INNER JOIN M_Entity_Details WITH (NOLOCK) " & _
                              "ON M_Entity_Main.Fin_Entity_Main_Code = M_Entity_Details.Fin_Entity_Main_Code "
                ' The group id is placed into the filter as a quoted string literal, so
                ' `Group_Code` is compared with text built from `intGroupId`.
                .WhereClause = "Where M_Entity_Main.Group_Code='" & intGroupId & "' AND M_Entity_Main.IsGroup='True'"
                .OrderBy = "ORDER BY M_Entity_Details.Description"
                .ReturnValue = "Description"
            End With

            ' Entity lookup lists every entity of the group with no `IsGroup` filter, so
            ' group-level rows appear here as well as in the group lookup.
            With cboEntity
                .ConnectionString = strConnection
                .SetQuerry = "SELECT Fin_Entity_Main_Code, Description " & _
                             "FROM M_Entity_Main WITH (NOLOCK) "
                .WhereClause = "Where Group_Code='" & intGroupId & "'"
                .OrderBy = "ORDER BY Description"
                .ReturnValue = "Description"
            End With


            gf_retrieveLookUpPeriod(cboFromPeriod, "")

            ' Shows the year type next to the period lookup; nothing else in this class reads the
            ' label.
            lblFromPeriod.Text = pgTransactionYearType


            ' Transaction and category lookups are optional here and are left unbound when the
            ' caller passes Nothing.
            If Not cboTransaction Is Nothing Then
                With cboTransaction
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT ParameterType, ParameterID, Description" & _
                                         " FROM M_SystemParameter WITH (NOLOCK) "
                    .WhereClause = "WHERE ParameterType='NTFSRptTransaction'"
                    .ReturnValue = "Description"
                    ' Exposes `ParameterID` through `ID("ParameterID")`, which
                    ' `gf_ProcessReportV2` sends as `@Transaction`.
                    .ReturnID("4", "ParameterID")
                End With
            End If
            'Category
            If Not cboCategory Is Nothing Then
                With cboCategory
                    .ConnectionString = strConnection
                    .SetQuerry = "SELECT ParameterType, ParameterID, Description" & _
                                         " FROM M_SystemParameter WITH (NOLOCK) "
                    .WhereClause = "WHERE ParameterType='NTFSRptCategory'"
                    .ReturnValue = "Description"
                    ' `ParameterID` of the chosen category becomes `@Category` in the report call.
                    .ReturnID("4", "ParameterID")
                End With
            End If
            'View
            With cboView
                ' The view's `ParameterID` is sent as `@iView`, and the value "3" also switches
                ' the report to the landscape layout.
                .ConnectionString = strConnection
                .SetQuerry = "SELECT ParameterType, ParameterID, Description" & _
                                     " FROM M_SystemParameter WITH (NOLOCK) "
                .WhereClause = "WHERE ParameterType='Notes_Report_Criteria'"
                .ReturnValue = "Description"
                .ReturnID("1", "ParameterID")
            End With
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    ''' <summary>
    ''' Loads the note setups of `GroupId` into the grid, hides the internal columns, appends a
    ''' checkbox column and ticks the first row by default, so validation passes unless the user
    ''' clears it.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dgObject As DrateTix.FMerge_DataGridViewEntry) As Boolean
        Try
            Dim strCmd As String
            Dim dsData As DataSet
            Dim parGroupCode As SqlParameter
            Dim chk As DataGridViewCheckBoxColumn

            strCmd = "Finproc_M_NotesV2_Setup_MainSelect"
            parGroupCode = New SqlParameter("@GroupCode", SqlDbType.Int)
            parGroupCode.Value = GroupId

            ' The grid binds to the first result table; every column named below must exist in it,
            ' or the lookup by name throws and the handler catches it.
            dsData = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, strCmd, parGroupCode)
            With dgObject
                .DataSource = dsData.Tables(0)
                ' `Fin_Notes_Code` is hidden but still read by `gf_Validate` to return the chosen
                ' note code.
                .Columns("Fin_Notes_Code").Visible = False
                .Columns("GroupCode").Visible = False
                .Columns("Header").Visible = False
                .Columns("CommentOne").Visible = False
                .Columns("CommentTwo").Visible = False
                .Columns("LoginId").Visible = False


                ' Code and description stay visible and read-only, so the checkbox is the only
                ' editable cell.
                .Columns("Notes_Main_Code").HeaderText = "Code"
                .Columns("Notes_Main_Code").Width = 130
                .Columns("Notes_Main_Code").ReadOnly = True


                .Columns("Notes_Main_Description").HeaderText = "Description"
                .Columns("Notes_Main_Description").Width = 230
                .Columns("Notes_Main_Description").ReadOnly = True

            End With

            ' The checkbox column is unbound and added after binding, so it appears last;
            ' `gf_Validate` finds it by the name "Select".
            chk = New DataGridViewCheckBoxColumn()
            With chk
                .HeaderText = ""
                .Name = "Select"
                .ThreeState = False
                .ReadOnly = False
            End With

            dgObject.Columns.Add(chk)
            dgObject.Columns("Select").Width = 30

            ' An empty result has no row 0, so the default tick is set only when rows exist.
            If dgObject.RowCount > 0 Then
                dgObject.Rows(0).Cells("Select").Value = True
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Function

    '-----------------------------------------------------------------------------------------------------
    '-- TC001 : 29/12/2009
    '-----------------------------------------------------------------------------------------------------
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider _
                    , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                    , ByRef cboGroup As DrateTix.FMerge_LookUp _
                    , ByRef cboEntity As DrateTix.FMerge_LookUp _
                    , ByRef cboTransaction As DrateTix.FMerge_LookUp _
                    , ByRef cboCategory As DrateTix.FMerge_LookUp _
                    , ByRef cboView As DrateTix.FMerge_LookUp _
                    , Optional ByVal dgReportList As DrateTix.FMerge_DataGridViewEntry = Nothing _
                    , Optional ByRef intCustomize As Integer = 0 _
                    ) As Boolean

        ' Validation stops at the first empty control, leaves its message on that control through
        ' the ErrorProvider and returns False.
        Dim iSelectRows As Integer
        Dim iRows As Integer
        Try

            'intial Value
            ErrorProvider.Clear()
            ' Starts as passed; each failed check below sets False and leaves at once.
            gf_Validate = True
            'Validate From Period
            If cboFromPeriod.Text.Trim = "" Then

                ErrorProvider.SetError(cboFromPeriod, clsError.resourcesError.GetString("InvalidPeriod"))
                gf_Validate = False
                Exit Function
            End If

            'Validate Group code
            ' Reasons : Due to display consolidated entity and single entity
            If cboGroup.Text.Trim = "" Then
                If cboEntity.Text.Trim = "" Then
                    ErrorProvider.SetError(cboGroup, clsError.resourcesError.GetString("InvalidGroup"))
                    gf_Validate = False
                    Exit Function
                End If
            End If

            If cboTransaction.Text.Trim = "" Then
                ErrorProvider.SetError(cboTransaction, clsError.resourcesError.GetString("InvalidData"))
                gf_Validate = False
                Exit Function
            End If

            If cboCategory.Text.Trim = "" Then
                ErrorProvider.SetError(cboCategory, clsError.resourcesError.GetString("InvalidData"))
                gf_Validate = False
                Exit Function
            End If

            If cboView.Text.Trim = "" Then
                ErrorProvider.SetError(cboView, clsError.resourcesError.GetString("InvalidView"))
                gf_Validate = False
                Exit Function
            End If

            'Validate datagrid
            If Not dgReportList Is Nothing Then
                ' Counts the ticked rows while clearing old error text on each description cell.
                ' `intCustomize` is overwritten on every tick, so if rows 2 and 5 are ticked, row
                ' 5's note code is returned.
                iSelectRows = 0
                For iRows = 0 To dgReportList.RowCount - 1
                    ' An unset checkbox cell holds Nothing, and `CBool(Nothing)` is False, so
                    ' untouched rows count as unselected.
                    If CBool(dgReportList.Rows(iRows).Cells("Select").Value) Then
                        iSelectRows = iSelectRows + 1
                        intCustomize = CInt(dgReportList.Rows(iRows).Cells("Fin_Notes_Code").Value)
                    End If
                    dgReportList.Rows(iRows).Cells("Notes_Main_Description").ErrorText = ""
                Next

                ' With no tick, the message goes on the first row's description cell. If the grid
                ' has no rows at all, `Rows(0)` throws and the catch below returns False.
                If iSelectRows = 0 Then
                    'get error message DBtext 
                    dgReportList.Rows(0).Cells("Notes_Main_Description").ErrorText = clsError.resourcesError.GetString("InvalidReportFormat")
                    gf_Validate = False
                    Exit Function
                End If
            End If
            ' Reaching here means every check passed, so the result stays True.
            Exit Function
        Catch ex As Exception
            ' Any exception counts as a failed validation, with no message shown.
            gf_Validate = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the notes report from the current selections. The caller must pass the same controls it
    ''' validated, with `intCustomize` holding the note code that `gf_Validate` returned.
    ''' </summary>
    Public Sub gf_ProcessReportV2(ByRef MdiMain As Form _
                                , ByRef Rpt_Container As Rpt_Container _
                                , ByRef cboFromPeriod As DrateTix.FMerge_LookUp _
                                , ByRef cboGroup As DrateTix.FMerge_LookUp _
                                , ByRef cboEntity As DrateTix.FMerge_LookUp _
                                , ByRef chkRemoveZero As CheckBox _
                                , ByRef rdYearToPeriod As RadioButton _
                                , ByRef intCustomize As Integer _
                                , ByRef cboTransaction As DrateTix.FMerge_LookUp _
                                , ByRef cboCategory As DrateTix.FMerge_LookUp _
                                , ByRef cboView As DrateTix.FMerge_LookUp _
                                , ByRef iProcessType As Integer _
                                , ByRef blnCategoryAlternateText As Boolean _
                                , ByRef blnTranxAlternateText As Boolean _
                                , ByRef blnShowHideCol As Boolean _
                                , ByRef blnShowHiddenRow As Boolean _
                                , ByRef blnShowHiddenDesc As Boolean _
                                , Optional ByVal rptViewer As Microsoft.Reporting.WinForms.ReportViewer = Nothing _
                                , Optional ByRef objMutipleReport As DataSet = Nothing _
                                , Optional ByRef blnSkipLoading As Boolean = False _
                                , Optional ByRef blnGroupLoad As Boolean = False)

        Try
            Dim ds As DataSet
            '--------------------------------------------                    
            Dim strRptTitle, strRName, strRLayout As String
            Dim parFromGroupCode As SqlParameter
            Dim parFromParentCode As SqlParameter
            Dim parFromEntityCode As SqlParameter
            Dim parFromPeriod As SqlParameter
            Dim parRemoveZero As SqlParameter
            Dim parGroupOnly As SqlParameter
            Dim parCashFlow As SqlParameter
            Dim parNoteCode As SqlParameter
            Dim parTransaction As SqlParameter
            Dim parCategory As SqlParameter
            Dim parView As SqlParameter
            Dim parProcessType As SqlParameter
            Dim parCategoryAlternateText As SqlParameter
            Dim parTranxAlternateText As SqlParameter
            Dim parShowHideCol As SqlParameter
            Dim parShowHideRow As SqlParameter
            Dim parShowHideDesc As SqlParameter
            Dim parRptType As SqlParameter
            Dim strEntityName As String
            Dim strTransaction As String
            Dim dsDate As DataSet
            Dim strQuery As String
            Dim strFromDate As String

            strFromDate = ""

            ' Each parameter name must match the stored procedure's signature; all eighteen are
            ' passed together in the call below.
            parFromGroupCode = New SqlParameter("@FinGroup", SqlDbType.Int)
            parFromParentCode = New SqlParameter("@FinParent", SqlDbType.Int)
            parFromEntityCode = New SqlParameter("@FinEntity", SqlDbType.Int)
            parFromPeriod = New SqlParameter("@FinToPeriod", SqlDbType.Int)
            parRemoveZero = New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            parGroupOnly = New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            parCashFlow = New SqlParameter("@CashFlow", SqlDbType.Bit)
            parNoteCode = New SqlParameter("@Fin_Notes_Code", SqlDbType.Int)
            parTransaction = New SqlParameter("@Transaction", SqlDbType.Int)
            parCategory = New SqlParameter("@Category", SqlDbType.Int)
            parView = New SqlParameter("@iView", SqlDbType.Int)
            parProcessType = New SqlParameter("@iProcessType", SqlDbType.Int)
            parCategoryAlternateText = New SqlParameter("@ColumnAlternateText", SqlDbType.Bit)
            parTranxAlternateText = New SqlParameter("@RowAlternateText", SqlDbType.Bit)
            parShowHideCol = New SqlParameter("@ShowHiddenColumn", SqlDbType.Bit)
            parShowHideRow = New SqlParameter("@ShowHiddenRow", SqlDbType.Bit)
            parShowHideDesc = New SqlParameter("@ShowHiddenTransactionDesc", SqlDbType.Bit)
            parRptType = New SqlParameter("@RptType", SqlDbType.Int)

            ' View ID "3" selects the landscape layout; every other view uses the portrait one.
            If cboView.ID("ParameterID") = "3" Then
                strRLayout = "Rpt_NotesReport_LandscapeV2.rdlc"
            Else
                strRLayout = "Rpt_NotesReportV2.rdlc"
            End If
            ' Dataset name handed to the report helper with the layout and data.
            strRName = "DS_Temp_Rpt_QuanliyingSummary"
            '----------Set Parameter--------------
            parFromGroupCode.Value = intGroupId
            parFromParentCode.Value = Nothing
            ' An empty group ID means single-entity mode: the entity's code goes in `@FinEntity`
            ' and `@bGroupOnly` is True. Otherwise the group's code goes in `@FinEntity` with the
            ' consolidated title, so a chosen group wins over a chosen entity.
            If cboGroup.ID("Fin_Entity_Main_Code") = "" Then
                parFromEntityCode.Value = cboEntity.ID("Fin_Entity_Main_Code")
                strRptTitle = "Notes to the Financial"
                parGroupOnly.Value = True
                strEntityName = cboEntity.Text                '--TC003
            Else
                strRptTitle = "Consolidated Notes to the Financial"
                parFromEntityCode.Value = cboGroup.ID("Fin_Entity_Main_Code")
                parGroupOnly.Value = False
                strEntityName = cboGroup.Text                '--TC003
            End If

            ' Period code of the selected period; it is also the key for the `EndDate` lookups
            ' below.
            parFromPeriod.Value = cboFromPeriod.ID("Fin_Period_Code")
            parRemoveZero.Value = chkRemoveZero.Checked
            ' Cash-flow mode is never requested from this report.
            parCashFlow.Value = False
            parNoteCode.Value = intCustomize
            parTransaction.Value = cboTransaction.ID("ParameterID")
            parCategory.Value = cboCategory.ID("ParameterID")
            parView.Value = cboView.ID("ParameterID")
            parProcessType.Value = iProcessType
            parCategoryAlternateText.Value = blnCategoryAlternateText
            parTranxAlternateText.Value = blnTranxAlternateText
            parShowHideCol.Value = blnShowHideCol
            parShowHideRow.Value = blnShowHiddenRow
            parShowHideDesc.Value = blnShowHiddenDesc
            '-------------------------------------------------------------------            
            If rdYearToPeriod.Name = "rdYearToDate" Then
                parRptType.Value = "1"
            End If
            ' A normal run queries the data. With `blnGroupLoad` set, nothing is queried, and the
            ' DataSet already collected in `objMutipleReport` is displayed instead.
            If Not blnGroupLoad Then
                If rdYearToPeriod.Name = "rdYearToQuarter" Or rdYearToPeriod.Name = "rdYearToPeriod" Then
                    strTransaction = "BETWEEN '" & cboFromPeriod.Text & "' AND '" & cboFromPeriod.Text & "'"
                    If rdYearToPeriod.Name = "rdYearToQuarter" Then
                        ' In quarter mode the period lookup's text is used as the quarter code.
                        ' The periods of that quarter in the current fiscal year are listed newest
                        ' first, so row 0 is the quarter's last period. For example, periods 4, 5
                        ' and 6 come back as 6, 5, 4, and the date text is period 6's end date.
                        strQuery = " SELECT FiscalPeriod,M_Period.EndDate FROM M_Period WITH (NOLOCK) INNER JOIN M_Year ON M_Period.Fin_Year_Code = M_Year.Fin_Year_Code " & _
                                    " WHERE M_Year.FiscalYear=@FiscalYear " & _
                                    " AND M_Period.Fin_Quater_Code= @QuarterCode AND M_Period.GroupCode=@GroupCode ORDER BY FiscalPeriod DESC "
                        Dim parFiscalYear As New SqlParameter("@FiscalYear", SqlDbType.NVarChar)
                        parFiscalYear.Value = CStr(CurrentYear)
                        Dim parQuarterCode As New SqlParameter("@QuarterCode", SqlDbType.NVarChar)
                        parQuarterCode.Value = cboFromPeriod.Text
                        Dim parPeriodGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
                        parPeriodGroupCode.Value = intGroupId
                        dsDate = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.Text, strQuery, parFiscalYear, parQuarterCode, parPeriodGroupCode)
                        If dsDate.Tables(0).Rows.Count > 0 Then
                            strTransaction = " BETWEEN '" & dsDate.Tables(0).Rows(dsDate.Tables(0).Rows.Count - 1)("FiscalPeriod") & "' " & _
                                                " AND '" & dsDate.Tables(0).Rows(0)("FiscalPeriod") & "'"
                            ' Dates are shown as two-digit day, abbreviated month name and
                            ' four-digit year.
                            strFromDate = Format(CDate(dsDate.Tables(0).Rows(0)("EndDate")), "dd MMM yyyy")
                            ' `@RptType` 2 and the date are set only when the quarter has periods;
                            ' otherwise both keep their earlier values.
                            parRptType.Value = "2"
                        End If
                    End If
                    ' Single-period mode takes the selected period's own end date and sends
                    ' `@RptType` 0.
                    If rdYearToPeriod.Name <> "rdYearToQuarter" Then
                        strFromDate = Format(CDate(pclsPeriod.gf_RetrieveRecord(parFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                        parRptType.Value = "0"
                    End If
                Else
                    ' Any other button, such as year-to-date, also uses the selected period's end
                    ' date. `@RptType` is set only if the name was `rdYearToDate`.
                    strFromDate = Format(CDate(pclsPeriod.gf_RetrieveRecord(parFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                End If

                ds = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_NotesReport_Ver2", parFromGroupCode, parFromParentCode, parFromEntityCode, _
                                                          parFromPeriod, parRemoveZero, parGroupOnly, parCashFlow, parNoteCode, parTransaction, _
                                                          parCategory, parView, parProcessType, parCategoryAlternateText, parTranxAlternateText, parShowHideCol, parShowHideRow, parShowHideDesc, parRptType)

                ' With `blnSkipLoading` set, the result is merged into `objMutipleReport`, which
                ' the caller must supply. Tables are combined by name, so repeated runs add their
                ' rows to the same tables for a later group load.
                If Not blnSkipLoading Then
                    ' Without a viewer, a container form is created and shown; with one, the
                    ' report is rendered into it in place.
                    If rptViewer Is Nothing Then
                        ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, ds, strRptTitle, strRName, strRLayout, strEntityName, strFromDate))
                    Else
                        gclsReport.gf_ExecuteReport(True, rptViewer, ds, strRptTitle, strRName, strRLayout, strEntityName, strFromDate)
                    End If
                Else
                    objMutipleReport.Merge(ds)
                End If
            Else
                ' Group load prefixes the resource title and a space to the period's end date.
                ' Title, layout and entity name come from the current selections, and the rows
                ' come from the merged set.
                Dim strTitle As String
                Dim strSpace As String
                strTitle = clsError.resourcesError.GetString("PLReportYearly")
                strSpace = " "
                strFromDate = strTitle & strSpace & Format(CDate(pclsPeriod.gf_RetrieveRecord(parFromPeriod.Value, "EndDate")), "dd MMM yyyy")
                ShowForm(gclsReport.gf_ExecuteReport(True, Rpt_Container, objMutipleReport, strRptTitle, strRName, strRLayout, strEntityName, strFromDate))
            End If
        Catch ex As Exception
            ' Errors from the queries or the rendering are reported through the shared handler, so
            ' nothing is shown for that run.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
        Exit Sub
    End Sub

End Class
