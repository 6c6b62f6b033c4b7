' Drives a read-only cash flow subcategory movement reconciliation report. The initialisation
' overload copies previously chosen report settings into the form's controls and then locks them.
' gf_ProcessReport turns the same kind of settings into parameters for one stored procedure,
' builds the title and date header, and hands the returned data set to the report viewer. The
' class-level period object supplies the period end date for the header, and the report view
' object renders the result. The remaining overrides are empty stubs that return their type's
' default.
Option Explicit On
Imports System
Imports FMergeBusiness.clsData
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Data
Imports DrateTix
Imports System.Windows.Forms
Imports MelbeTor
Imports FmergeReport.clsReportView
Imports FmergeReport.Rpt_Container
Imports FMergeBusiness
Public Class clsRptCFReconWorkingSubCatMov
    Inherits clsData
    ''' <summary>
    ''' Used only to look up the selected period's end date for the report header.
    ''' </summary>
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    ''' <summary>
    ''' Report renderer whose output gf_ProcessReport passes to ShowForm.
    ''' </summary>
    Dim gclsReport As New clsReportView

    ''' <summary>
    ''' An empty Function returns the Boolean default, so this and the other empty Boolean overrides
    ''' report False.
    ''' </summary>
    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet
        Return Nothing
    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    ''' <summary>
    ''' Shows a saved report's settings: each value is pushed into its control, and every control is
    ''' then disabled so the form can display the settings but not change them.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef txtReportTitle As TextBox, ByRef sReportTitle As String, ByRef cboPeriod As FMerge_LookUp, ByRef sPeriodCode As String, ByRef cboGroup As FMerge_LookUp, ByRef sGroupCode As String, ByRef cboEntity As FMerge_LookUp, ByRef sEntityCode As String, ByRef blnCFInterCo1 As Boolean, ByRef blnCFInterCo2 As Boolean, ByRef blnCFInterCo3 As Boolean, ByVal blnCFInterCo4 As Boolean, ByRef blnCFInterCo5 As Boolean, ByRef blnCFInterCo6 As Boolean, ByVal blnCFInterCo7 As Boolean, ByRef blnCFInterCo8 As Boolean, ByRef blnCFInterCo9 As Boolean, ByRef chkIntercoCF1 As CheckBox, ByRef chkIntercoCF2 As CheckBox, ByRef chkIntercoCF3 As CheckBox, ByRef chkIntercoCF4 As CheckBox, ByRef chkIntercoCF5 As CheckBox, ByRef chkIntercoCF6 As CheckBox, ByRef chkIntercoCF7 As CheckBox, ByRef chkIntercoCF8 As CheckBox, ByRef chkIntercoCF9 As CheckBox, ByRef chkExcludeAll As CheckBox, ByRef cboSubCategory As FMerge_LookUp, ByRef sCFSubCatCode As String) As Boolean
        Try
            txtReportTitle.Text = clsExtended.IsDBStrNull(sReportTitle)
            cboPeriod.ReturnID(clsExtended.IsDBStrNull(sPeriodCode), "Fin_Period_Code")
            ' Group and entity lookups are both matched on the same key column,
            ' Fin_Entity_Main_Code.
            cboGroup.ReturnID(clsExtended.IsDBStrNull(sGroupCode), "Fin_Entity_Main_Code")
            cboEntity.ReturnID(clsExtended.IsDBStrNull(sEntityCode), "Fin_Entity_Main_Code")
            ' When all nine intercompany flags are set, only the exclude-all box is ticked and the
            ' nine individual boxes keep whatever state they already had; a single False flag
            ' takes the Else path and copies all nine flags one by one.
            If blnCFInterCo1 = True And blnCFInterCo2 = True And blnCFInterCo3 = True And blnCFInterCo4 = True And blnCFInterCo5 = True And blnCFInterCo6 = True And blnCFInterCo7 = True And blnCFInterCo8 = True And blnCFInterCo9 = True Then
                chkExcludeAll.Checked = True
            Else
                chkExcludeAll.Checked = False
                chkIntercoCF1.Checked = blnCFInterCo1
                chkIntercoCF2.Checked = blnCFInterCo2
                chkIntercoCF3.Checked = blnCFInterCo3
                chkIntercoCF4.Checked = blnCFInterCo4
                chkIntercoCF5.Checked = blnCFInterCo5
                chkIntercoCF6.Checked = blnCFInterCo6
                chkIntercoCF7.Checked = blnCFInterCo7
                chkIntercoCF8.Checked = blnCFInterCo8
                chkIntercoCF9.Checked = blnCFInterCo9
            End If
            cboSubCategory.ReturnID(clsExtended.IsDBStrNull(sCFSubCatCode), "Fin_SubCategoryCode")
            'Disable all the controls
            txtReportTitle.Enabled = False
            cboPeriod.Enabled = False
            cboGroup.Enabled = False
            cboEntity.Enabled = False
            chkExcludeAll.Enabled = False
            chkIntercoCF1.Enabled = False
            chkIntercoCF2.Enabled = False
            chkIntercoCF3.Enabled = False
            chkIntercoCF4.Enabled = False
            chkIntercoCF5.Enabled = False
            chkIntercoCF6.Enabled = False
            chkIntercoCF7.Enabled = False
            chkIntercoCF8.Enabled = False
            chkIntercoCF9.Enabled = False
            cboSubCategory.Enabled = False

            Return True
        Catch ex As Exception
            ' A failure while setting or locking controls is reported and returns False, and any
            ' controls already filled keep their new values.
            gclsError.gf_ErrorHandler(ex, True)
            Return False
        End Try
    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function
    ''' <summary>
    ''' For process report
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef Rpt_Container As Rpt_Container, _
                                    ByRef sGroupCode As String, ByRef sEntityCode As String, _
                                    ByRef cboOptionType As FMerge_LookUp, ByRef sPeriodCode As String, ByRef sCFSubCatCode As String, _
                                    ByRef blnInterCoCF1 As Boolean, ByRef blnInterCoCF2 As Boolean, _
                                    ByRef blnInterCoCF3 As Boolean, ByRef blnInterCoCF4 As Boolean, ByRef blnInterCoCF5 As Boolean, _
                                    ByRef blnInterCoCF6 As Boolean, ByRef blnInterCoCF7 As Boolean, _
                                    ByRef blnInterCoCF8 As Boolean, ByRef blnInterCoCF9 As Boolean, _
                                    ByRef chkHideSubEntityNoData As CheckBox, _
                                    ByRef sReportType As String, ByRef sReportTitle As String, ByRef sFormText As String)
        ' Builds one parameter per procedure argument, fills them from the caller's selections,
        ' runs the procedure and shows the report; nothing is returned, so failures surface only
        ' through the error handler.
        Try
            Dim dstResult As DataSet
            Dim sheader As String = ""
            Dim sSubHeader As String = ""

            Dim sStoredProcedure As String = "Finproc_Rpt_CF_ReconWorking_IndSubCat"

            Dim pGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim pEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim pIsGroup As New SqlParameter("@IsGroup", SqlDbType.Bit)
            Dim pOptionType As New SqlParameter("@OptionType", SqlDbType.Int)
            Dim pFinPeriod As New SqlParameter("@FinPeriod", SqlDbType.Int)
            Dim pSubCat As New SqlParameter("@Fin_SubCategoryCode", SqlDbType.Int)
            Dim pIntercoCF1 As New SqlParameter("@IntercoCF1", SqlDbType.Bit)
            Dim pIntercoCF2 As New SqlParameter("@IntercoCF2", SqlDbType.Bit)
            Dim pIntercoCF3 As New SqlParameter("@IntercoCF3", SqlDbType.Bit)
            Dim pIntercoCF4 As New SqlParameter("@IntercoCF4", SqlDbType.Bit)
            Dim pIntercoCF5 As New SqlParameter("@IntercoCF5", SqlDbType.Bit)
            Dim pIntercoCF6 As New SqlParameter("@IntercoCF6", SqlDbType.Bit)
            Dim pIntercoCF7 As New SqlParameter("@IntercoCF7", SqlDbType.Bit)
            Dim pIntercoCF8 As New SqlParameter("@IntercoCF8", SqlDbType.Bit)
            Dim pIntercoCF9 As New SqlParameter("@IntercoCF9", SqlDbType.Bit)
            Dim pHideSubEntityNoData As New SqlParameter("@HideSubEntityNoData", SqlDbType.Bit)
            Dim pRptOption As New SqlParameter("@RptOption", SqlDbType.Int)

            ' The procedure name, RDLC layout and data set template name are fixed, so this class
            ' always produces the same report layout.
            Dim sRDLCname As String = "Rpt_CF_Subcate_Mov.rdlc"

            Dim stemplateName As String = "DS_Temp_Rpt_QuanliyingSummary"

            ' @GroupCode always carries the inherited GroupId, while @EntityCode carries either
            ' the chosen group or the chosen entity; a non-empty group code wins and sets
            ' @IsGroup, so when both are given the entity code is ignored.
            pGroupCode.Value = GroupId
            If sGroupCode <> "" Then
                pEntityCode.Value = sGroupCode
                pIsGroup.Value = True
            Else
                pEntityCode.Value = sEntityCode
                pIsGroup.Value = False
            End If
            ' The option type's parameter ID feeds the procedure, while its display text is reused
            ' in the header below.
            pOptionType.Value = cboOptionType.Text("ParameterID")
            pFinPeriod.Value = sPeriodCode
            pSubCat.Value = sCFSubCatCode
            pIntercoCF1.Value = blnInterCoCF1
            pIntercoCF2.Value = blnInterCoCF2
            pIntercoCF3.Value = blnInterCoCF3
            pIntercoCF4.Value = blnInterCoCF4
            pIntercoCF5.Value = blnInterCoCF5
            pIntercoCF6.Value = blnInterCoCF6
            pIntercoCF7.Value = blnInterCoCF7
            pIntercoCF8.Value = blnInterCoCF8
            pIntercoCF9.Value = blnInterCoCF9
            pHideSubEntityNoData.Value = chkHideSubEntityNoData.Checked
            ' The same report type string is sent as @RptOption and compared with "1000" below.
            pRptOption.Value = sReportType

            Dim sFinalReportTitle As String
            sFinalReportTitle = sFormText
            ' Type "1000" keeps the form text alone as the title; any other type appends the
            ' report title, so form text "CF Recon" and title "By Entity" give "CF Recon - By
            ' Entity".
            If sReportType <> "1000" Then
                sFinalReportTitle = sFinalReportTitle + " - " + sReportTitle
            End If

            ' The header is the option type text followed by the period's end date as day, full
            ' month name and four-digit year; CDate throws if the period record's end date is not
            ' a date, and the Catch below reports that.
            sheader = cboOptionType.Text + " " + Strings.Format(CDate(pclsPeriod.gf_RetrieveRecord(pFinPeriod.Value, "EndDate")), "dd MMMM yyyy")

            ' All seventeen parameters go in one call, and the returned data set feeds the report
            ' directly; the sub-header stays empty.
            dstResult = gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sStoredProcedure, New SqlParameter() {pGroupCode, pEntityCode, pIsGroup, pOptionType, pFinPeriod, pSubCat, pIntercoCF1, pIntercoCF2, pIntercoCF3, pIntercoCF4, pIntercoCF5, pIntercoCF6, pIntercoCF7, pIntercoCF8, pIntercoCF9, pHideSubEntityNoData, pRptOption})

            ' When the procedure returns no tables the report is not shown and the user gets no
            ' message; a returned but empty table still produces a report.
            If dstResult.Tables.Count > 0 Then
                ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dstResult, sFinalReportTitle, stemplateName, sRDLCname, sSubHeader, sheader))
            End If
        Catch ex As Exception
            ' Errors from the query, the date conversion or rendering are reported here, and the
            ' sub ends without showing a report.
            gclsError.gf_ErrorHandler(ex, True)

        End Try
    End Sub
End Class
