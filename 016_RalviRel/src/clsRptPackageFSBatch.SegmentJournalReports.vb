' Builds segment and journal listing reports and hands them to gclsReport for export. Each
' Initialize function is an entry point. It picks the report definition and title, then calls a
' Process routine that turns the lookup, checkbox and radio selections into SqlParameters and
' fills a DataSet from a stored procedure. The DataSet and a worksheet name go to
' ps_ChangeDSTblName, and the results are then exported to the location typed in txtLocation. The
' segment and journal-listing Process subs rethrow any failure, so the Initialize function that
' called them turns it into a False result plus sErrorMsg. The three segment subs share one
' parameter layout and differ only in title wording and procedure name.
Imports FMergeControl
Imports FMergeControl.clsDTS
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop.Excel
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports DrateTix


Partial Public Class clsRptPackageFSBatch
    Inherits FMergeBusiness.clsData

    ''' <summary>
    ''' Returns True unless an exception occurs; then sErrorMsg gets the exception's message and the
    ''' result is False. The three radio buttons choose which Process sub fills the DataSet. If none
    ''' is checked, the empty DataSet and empty title strings still go to ps_ChangeDSTblName and
    ''' gf_ExportExcel, and the function still returns True.
    ''' </summary>
    Private Function gf_InitializeSgmtRpt(ByRef rdIndustries As System.Windows.Forms.RadioButton, ByRef rdLocation As System.Windows.Forms.RadioButton,
                                          ByRef rdAssets As System.Windows.Forms.RadioButton, ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                          ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef chkRemoveZero As System.Windows.Forms.CheckBox,
                                          ByRef chkShowDetail As System.Windows.Forms.CheckBox, ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdMainGroup As System.Windows.Forms.RadioButton,
                                          ByRef cboFormatType As DrateTix.FMerge_LookUp,
                                          ByRef txtLocation As DrateTix.FMerge_TextBox,
                                          ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Try
            ' Setting the result before any work means every path that finishes without an
            ' exception reports success, because only the Catch changes it.
            gf_InitializeSgmtRpt = True
            ' Created empty here, but the Process sub replaces it through its ByRef parameter.
            ' Without ByRef there, the export would receive this empty set.
            Dim inDataset As New DataSet
            Dim sRptName As String
            sRptName = "Rpt_Segmentation.rdlc"
            Dim strWsName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim strName As String = "" 'group name
            Dim strDesc As String = ""
            Dim strCurr As String = ""
            ' A new viewer is created on every call and is used here only as an argument to
            ' gf_ExportExcel.
            Dim rptView As New Microsoft.Reporting.WinForms.ReportViewer
            If rdIndustries.Checked Then
                ' The last three ByRef arguments bind by position. strName receives the report
                ' title, strDesc the group or entity name, and strCurr the year type and period
                ' text. Exceptions inside the three process subs are passed back up, so this Catch
                ' also sees failures from fetching the data.
                gf_ProcessIndRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdMainGroup, cboFormatType, inDataset, strName, strDesc, strCurr)
            ElseIf rdLocation.Checked Then
                gf_ProcessLocRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdMainGroup, cboFormatType, inDataset, strName, strDesc, strCurr)
            ElseIf rdAssets.Checked Then
                gf_ProcessAssRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, cboLevel, rdMainGroup, cboFormatType, inDataset, strName, strDesc, strCurr)
            End If
            ' Runs after the Process sub has replaced inDataset and before the export, so it works
            ' on the fetched data rather than the empty placeholder.
            ps_ChangeDSTblName(inDataset, strWsName)
            ' All three segment kinds use the same Rpt_Segmentation.rdlc definition; only the
            ' data, the title and the captions differ.
            gclsReport.gf_ExportExcel(rptView, inDataset, strName, strWsName, sRptName, strDesc, strCurr, txtLocation.Text, sWsDesc)


        Catch ex As Exception
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function
    Private Sub gf_ProcessIndRpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                 ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp,
                                 ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox,
                                 ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdMainGroup As System.Windows.Forms.RadioButton,
                                 ByRef cboFormatType As DrateTix.FMerge_LookUp,
                                 ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try

            Dim paraGroupId As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paraParentCode As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paraToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)

            Dim paraLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paraGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paraCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paraSecondary As New SqlParameter("@Secondary", SqlDbType.Bit)
            Dim paraMainGroup As New SqlParameter("@bMainGroup", SqlDbType.Bit)
            Dim paraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)

            ' @Secondary is always 0 here, and @CashFlow below is always False; neither value
            ' comes from a control.
            paraSecondary.Value = 0

            paraGroupId.Value = FMergeBusiness.clsData.GroupId
            ' No parent code is taken from any control; @FinParent is left as Nothing.
            paraParentCode.Value = Nothing
            ' Example: with no group chosen (empty main code) and an entity chosen, @FinEntity
            ' gets the entity's code, @bGroupOnly is True and the caption is the entity's text.
            ' With a group chosen, the group's code and text are used, @bGroupOnly is False and
            ' cboEntity is ignored.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            paraToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraLevel.Value = cboLevel.Text("ParameterID")
            paraRemoveZero.Value = chkRemoveZero.Checked
            paraCashFlow.Value = False
            paraShowAcc.Value = chkShowDetail.Checked
            paraMainGroup.Value = rdMainGroup.Checked
            paraCustomize.Value = cboFormatType.Text("Fin_CustomReport")

            ' A level ParameterID of 4 gives the Detail title; any other value, such as 2, gives
            ' Summary. The same ParameterID is sent as @intLevel, so the title and the data level
            ' come from one selection.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportName = "Primary Reporting Format - Business Segment (Detail)"
            Else
                sReportName = "Primary Reporting Format - Business Segment (Summary)"
            End If

            ' The caption is the year-type text, one space, then the period lookup's displayed
            ' text; a year type "A" and period text "B" give "A B".
            strReportDesc = pgTransactionYearType & " " & cboFromPeriod.Text

            ' If this call throws, the Catch below passes the exception on to the caller.
            inDataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Segment_Industries", paraGroupId, paraParentCode, paraEntityCode, paraToPeriod, _
                                                                                     paraLevel, paraRemoveZero, paraGroupOnly, paraCashFlow, paraShowAcc, _
                                                                                     paraSecondary, paraMainGroup, paraCustomize)
        Catch ex As Exception
            ' A bare Throw passes the exception on with its original stack trace.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Same steps as gf_ProcessIndRpt, with the same parameters and the same group-over-entity
    ''' precedence. Only the titles name Customer Location, and the data comes from
    ''' Finproc_Rpt_Segment_Location.
    ''' </summary>
    Private Sub gf_ProcessLocRpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                 ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp,
                                 ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox,
                                 ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdMainGroup As System.Windows.Forms.RadioButton,
                                 ByRef cboFormatType As DrateTix.FMerge_LookUp,
                                 ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try

            Dim paraGroupId As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paraParentCode As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paraToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)

            Dim paraLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paraGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paraCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paraSecondary As New SqlParameter("@Secondary", SqlDbType.Bit)
            Dim paraMainGroup As New SqlParameter("@bMainGroup", SqlDbType.Bit)
            Dim paraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)

            paraSecondary.Value = 0

            paraGroupId.Value = FMergeBusiness.clsData.GroupId
            paraParentCode.Value = Nothing
            ' Group precedence matches the other two segment subs; changing it in one sub alone
            ' would make the three reports pick entities differently.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            paraToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraLevel.Value = cboLevel.Text("ParameterID")
            paraRemoveZero.Value = chkRemoveZero.Checked
            paraCashFlow.Value = False
            paraShowAcc.Value = chkShowDetail.Checked
            paraMainGroup.Value = rdMainGroup.Checked
            paraCustomize.Value = cboFormatType.Text("Fin_CustomReport")


            ' Level 4 selects the Customer Location Detail title; any other level selects the
            ' Summary one.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportName = "Primary Reporting Format - Customer Location (Detail)"
            Else
                sReportName = "Primary Reporting Format - Customer Location (Summary)"
            End If

            strReportDesc = pgTransactionYearType & " " & cboFromPeriod.Text

            ' Because inDataset is ByRef, the DataSet returned here replaces the caller's empty
            ' one.
            inDataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Segment_Location", paraGroupId, paraParentCode, paraEntityCode, paraToPeriod, _
                                                                                     paraLevel, paraRemoveZero, paraGroupOnly, paraCashFlow, paraShowAcc, _
                                                                                     paraSecondary, paraMainGroup, paraCustomize)
        Catch ex As Exception
            ' Rethrown unchanged so gf_InitializeSgmtRpt can report the message through sErrorMsg.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Asset Location version of the segment subs: the same parameters and rules, with data from
    ''' Finproc_Rpt_Segment_Assets.
    ''' </summary>
    Private Sub gf_ProcessAssRpt(ByRef cboFromPeriod As DrateTix.FMerge_LookUp,
                                 ByRef cboGroup As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp,
                                 ByRef chkRemoveZero As System.Windows.Forms.CheckBox, ByRef chkShowDetail As System.Windows.Forms.CheckBox,
                                 ByRef cboLevel As DrateTix.FMerge_LookUp, ByRef rdMainGroup As System.Windows.Forms.RadioButton,
                                 ByRef cboFormatType As DrateTix.FMerge_LookUp,
                                 ByRef inDataset As DataSet, ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        Try

            Dim paraGroupId As New SqlParameter("@FinGroup", SqlDbType.Int)
            Dim paraParentCode As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim paraEntityCode As New SqlParameter("@FinEntity", SqlDbType.Int)
            Dim paraToPeriod As New SqlParameter("@FinToPeriod", SqlDbType.Int)

            Dim paraLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim paraRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim paraGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim paraCashFlow As New SqlParameter("@CashFlow", SqlDbType.Bit)
            Dim paraShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim paraSecondary As New SqlParameter("@Secondary", SqlDbType.Bit)
            Dim paraMainGroup As New SqlParameter("@bMainGroup", SqlDbType.Bit)
            Dim paraCustomize As New SqlParameter("@intCustomize", SqlDbType.Int)

            paraSecondary.Value = 0

            paraGroupId.Value = FMergeBusiness.clsData.GroupId
            paraParentCode.Value = Nothing
            ' Same rule as the other segment subs: an empty group main code makes the entity the
            ' subject and sets @bGroupOnly True.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                paraEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = True
                strGroupName = cboEntity.Text
            Else
                paraEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                paraGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If

            paraToPeriod.Value = cboFromPeriod.Text("Fin_Period_Code")
            paraLevel.Value = cboLevel.Text("ParameterID")
            paraRemoveZero.Value = chkRemoveZero.Checked
            paraCashFlow.Value = False
            paraShowAcc.Value = chkShowDetail.Checked
            paraMainGroup.Value = rdMainGroup.Checked
            paraCustomize.Value = cboFormatType.Text("Fin_CustomReport")

            ' Level 4 selects the Asset Location Detail title; anything else selects Summary.
            If cboLevel.Text("ParameterID") = 4 Then
                sReportName = "Primary Reporting Format - Asset Location (Detail)"
            Else
                sReportName = "Primary Reporting Format - Asset Location (Summary)"
            End If

            strReportDesc = pgTransactionYearType & " " & cboFromPeriod.Text

            inDataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Rpt_Segment_Assets", paraGroupId, paraParentCode, paraEntityCode, paraToPeriod, _
                                                                                     paraLevel, paraRemoveZero, paraGroupOnly, paraCashFlow, paraShowAcc, _
                                                                                     paraSecondary, paraMainGroup, paraCustomize)
        Catch ex As Exception
            ' Rethrown so the caller's Catch turns the failure into a False result.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Produces the Journal Transaction Listing. It first normalises the period lookups, then has
    ''' gf_ProcessJrListRpt fill the DataSet, and exports it through gf_ExecuteExcel2ReportPara with
    ''' the shared group name as a caption. Returns True unless an exception is caught; then
    ''' sErrorMsg holds its message.
    ''' </summary>
    Private Function gf_InitializeJrListRpt(ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp,
                                          ByRef cboToPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboAgrGroup As FMerge_LookUp,
                                          ByRef cboAgrEntity As FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeJrListRpt = True
            Dim inDataset As New DataSet
            Dim sRptName As String
            sRptName = "Rpt_JournalTransactionListingReport.rdlc"
            Dim strWsName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim reportName As String = ""
            Dim sReportName As String = ""
            Dim strCustomFormat As String = ""
            Dim rptView As New Microsoft.Reporting.WinForms.ReportViewer
            sReportName = "Journal Transaction Listing"

            strWsName = "DS_Temp_Rpt_QuanliyingSummary"
            ' The caption comes from the shared GroupName, not from the group picked in cboGroup.
            reportName = FMergeBusiness.clsData.GroupName
            ' A period with visible text is passed to ReturnID with its ReturnValue before the
            ' Process sub reads Fin_Period_Code. Text made only of spaces is reset to empty, which
            ' the Process sub then treats as an empty filter.
            If Not cboFromPeriod.Text.Trim = "" Then cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue) Else cboFromPeriod.Text = ""
            If Not cboToPeriod.Text.Trim = "" Then cboToPeriod.ReturnID(cboToPeriod.Text, cboToPeriod.ReturnValue) Else cboToPeriod.Text = ""
            ' Exceptions raised while fetching the data are passed on by gf_ProcessJrListRpt and
            ' caught below.
            gf_ProcessJrListRpt(cboGroup, cboEntity, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboAgrGroup, cboAgrEntity, inDataset)
            ps_ChangeDSTblName(inDataset, strWsName)
            ' Unlike the segment and COA reports, this one uses gf_ExecuteExcel2ReportPara.
            ' sWsDesc comes before the group name, and an empty string fills the slot after it.
            gclsReport.gf_ExecuteExcel2ReportPara(rptView, inDataset, sReportName, strWsName, sRptName, sWsDesc, reportName, "", txtLocation.Text)
        Catch ex As Exception
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns the eight year, period and entity selections into NVarChar(20) parameters for
    ''' Finproc_Trx_JournalTransactionListingReport and replaces inDataset with the result. Each
    ''' selection is independent: a blank lookup sends an empty string, not DBNull.
    ''' </summary>
    Private Sub gf_ProcessJrListRpt(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As DrateTix.FMerge_LookUp, ByRef cboToPeriod As DrateTix.FMerge_LookUp,
                              ByRef cboAgrGroup As DrateTix.FMerge_LookUp,
                              ByRef cboAgrEntity As DrateTix.FMerge_LookUp, ByRef inDataset As DataSet)
        Try
            ' @GroupCode is the only integer parameter and always comes from the shared GroupId,
            ' whatever cboGroup shows.
            Dim paraGroupId As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim paraFromYear As New SqlParameter("@JournalFromYearCode", SqlDbType.NVarChar, 20)
            Dim paraFromPeriod As New SqlParameter("@JournalFromPeriodCode", SqlDbType.NVarChar, 20)
            Dim paraToYear As New SqlParameter("@JournalToYearCode", SqlDbType.NVarChar, 20)
            Dim paraToPeriod As New SqlParameter("@JournalToPeriodCode", SqlDbType.NVarChar, 20)
            Dim paraGroup As New SqlParameter("@JournalGroupCode", SqlDbType.NVarChar, 20)
            Dim paraEntity As New SqlParameter("@JournalEntityCode", SqlDbType.NVarChar, 20)
            Dim paraAgrgroup As New SqlParameter("@JournalAggregateGroupCode", SqlDbType.NVarChar, 20)
            Dim paraAgrEntity As New SqlParameter("@JournalAggregateEntityCode", SqlDbType.NVarChar, 20)

            paraGroupId.Value = FMergeBusiness.clsData.GroupId
            ' Example: with a From year chosen and the To year blank, @JournalFromYearCode gets
            ' that year's Fin_Year_Code and @JournalToYearCode gets "".
            If Not cboFromYear.Text.Trim = "" Then paraFromYear.Value = cboFromYear.Text("Fin_Year_Code") Else paraFromYear.Value = ""
            If Not cboFromPeriod.Text.Trim = "" Then paraFromPeriod.Value = cboFromPeriod.Text("Fin_Period_Code") Else paraFromPeriod.Value = ""
            If Not cboToYear.Text.Trim = "" Then paraToYear.Value = cboToYear.Text("Fin_Year_Code") Else paraToYear.Value = ""
            If Not cboToPeriod.Text.Trim = "" Then paraToPeriod.Value = cboToPeriod.Text("Fin_Period_Code") Else paraToPeriod.Value = ""
            ' The group, the entity and their aggregate counterparts each read the
            ' Fin_Entity_Main_Code column from their own lookup.
            If Not cboGroup.Text.Trim = "" Then paraGroup.Value = cboGroup.Text("Fin_Entity_Main_Code") Else paraGroup.Value = ""
            If Not cboEntity.Text.Trim = "" Then paraEntity.Value = cboEntity.Text("Fin_Entity_Main_Code") Else paraEntity.Value = ""
            If Not cboAgrGroup.Text.Trim = "" Then paraAgrgroup.Value = cboAgrGroup.Text("Fin_Entity_Main_Code") Else paraAgrgroup.Value = ""
            If Not cboAgrEntity.Text.Trim = "" Then paraAgrEntity.Value = cboAgrEntity.Text("Fin_Entity_Main_Code") Else paraAgrEntity.Value = ""
            ' If this call throws, the Catch passes the exception on to the caller.
            inDataset = FMergeBusiness.clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, "Finproc_Trx_JournalTransactionListingReport", paraGroupId, paraFromYear, paraFromPeriod, paraToYear, paraToPeriod, paraGroup, paraEntity, paraAgrgroup, paraAgrEntity)
        Catch ex As Exception
            ' Rethrown so gf_InitializeJrListRpt can turn it into sErrorMsg.
            Throw

        End Try

    End Sub
    ''' <summary>
    ''' Produces the Journal Listing by COA Code in summary or detailed form. The view lookup picks
    ''' the report definition and title, and the period lookups are normalised as in
    ''' gf_InitializeJrListRpt. gf_ProcessJrCOARpt receives the filters, the three checkboxes and
    ''' cboSortBy to fill the DataSet, which gf_ExportExcel then writes to the chosen location.
    ''' Returns False with sErrorMsg set only when an exception is caught.
    ''' </summary>
    Private Function gf_InitializeJrCOARpt(ByRef cboView As FMerge_LookUp, ByRef cboFromYear As DrateTix.FMerge_LookUp, ByRef cboToYear As DrateTix.FMerge_LookUp, ByRef cboFromPeriod As FMerge_LookUp,
                                         ByRef cboToPeriod As FMerge_LookUp, ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, ByRef cboAgrGroup As FMerge_LookUp, ByRef cboAgrEntity As FMerge_LookUp,
                                         ByRef chkAllGroup As System.Windows.Forms.CheckBox, ByRef chkExcludeAutoReversal As System.Windows.Forms.CheckBox, ByRef chkChangePLDivtoRE As System.Windows.Forms.CheckBox, ByRef cboSortBy As FMerge_LookUp, ByRef txtLocation As DrateTix.FMerge_TextBox, ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeJrCOARpt = True
            Dim inDataset As New DataSet
            Dim sRptName As String = ""
            Dim strWsName As String = "DS_Temp_Rpt_QuanliyingSummary"
            Dim reportName As String = ""
            Dim sReportName As String = ""
            Dim strCustomFormat As String = ""
            Dim rptView As New Microsoft.Reporting.WinForms.ReportViewer
            Dim sView As String
            ' sView is a String, so ParameterID is compared as text: "1" selects the Summary
            ' definition and title, and any other value, such as "2", selects the Detailed ones.
            sView = cboView.Text("ParameterID")
            If sView = "1" Then
                sRptName = "Rpt_JournalListingBYCOA-Summary.rdlc"
                sReportName = "Journal Listing by COA Code (Summary)"
            Else
                sRptName = "Rpt_JournalListingBYCOA.rdlc"
                sReportName = "Journal Listing by COA Code (Detailed)"
            End If
            strWsName = "DS_Temp_Rpt_QuanliyingSummary"
            ' The view value also goes to gf_ExportExcel, in the slot where the segment report
            ' passes its year type and period text.
            strCustomFormat = sView
            reportName = FMergeBusiness.clsData.GroupName
            If Not cboFromPeriod.Text.Trim = "" Then cboFromPeriod.ReturnID(cboFromPeriod.Text, cboFromPeriod.ReturnValue) Else cboFromPeriod.Text = ""
            If Not cboToPeriod.Text.Trim = "" Then cboToPeriod.ReturnID(cboToPeriod.Text, cboToPeriod.ReturnValue) Else cboToPeriod.Text = ""
            ' Runs after the period lookups are normalised, so it sees empty text for any period
            ' left blank or filled only with spaces.
            gf_ProcessJrCOARpt(cboGroup, cboEntity, cboFromYear, cboToYear, cboFromPeriod, cboToPeriod, cboAgrGroup, cboAgrEntity, chkAllGroup, chkExcludeAutoReversal, chkChangePLDivtoRE, cboSortBy, inDataset)
            ps_ChangeDSTblName(inDataset, strWsName)
            ' Argument order matches the segment report's gf_ExportExcel call, with the shared
            ' group name in the caption slot and the view value in the slot after it.
            gclsReport.gf_ExportExcel(rptView, inDataset, sReportName, strWsName, sRptName, reportName, strCustomFormat, txtLocation.Text, sWsDesc)
        Catch ex As Exception
            sErrorMsg = ex.Message
            Return False
        End Try
    End Function

End Class
