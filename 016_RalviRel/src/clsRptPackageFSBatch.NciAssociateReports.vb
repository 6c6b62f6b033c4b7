' Gathers report filters from lookups, check boxes and radio buttons, sends them as SqlParameters
' to stored procedures, and, for the noncontrolling interest and associate reports, exports the
' returned data to Excel. Each gf_Initialize function creates an empty DataSet and a ReportViewer,
' then calls its gf_Process routine, which replaces the dataset and fills the report name, group
' name and description through ByRef strings. It then renames the first table with
' ps_ChangeDSTblName and passes everything to gclsReport.gf_ExportExcel. Failures inside the
' gf_Process routines reach the gf_Initialize functions, which return False with the message in
' sErrorMsg. gf_GeneratePrefix instead reports errors through the global error handler.
Imports System.Data.SqlClient
Imports FMergeBusiness
Imports DrateTix
Imports Microsoft.Reporting.WinForms
Imports MelbeTor

Partial Public Class clsRptPackageFSBatch
    Inherits clsData

#Region "Global Variables"
    'Global Variables

#End Region

#Region "JR COA"

    ''' <summary>
    ''' Runs the journal transaction listing by chart of accounts procedure and returns its result
    ''' by assigning to the ByRef inDataset, so the caller's variable ends up pointing at a new
    ''' DataSet rather than at the one it passed in.
    ''' </summary>
    Private Sub gf_ProcessJrCOARpt(ByRef cboGroup As FMerge_LookUp, _
                                   ByRef cboEntity As FMerge_LookUp, _
                                   ByRef cboFromYear As FMerge_LookUp, ByRef cboToYear As FMerge_LookUp, _
                                   ByRef cboFromPeriod As FMerge_LookUp, ByRef cboToPeriod As FMerge_LookUp, _
                                   ByRef cboAgrGroup As FMerge_LookUp, ByRef cboAgrEntity As FMerge_LookUp, _
                                   ByRef chkAllGroup As CheckBox, ByRef chkExcludeAutoReversal As CheckBox, _
                                   ByRef chkChangePLDivtoRE As CheckBox, ByRef cboSortBy As FMerge_LookUp, _
                                   ByRef inDataset As DataSet)

        ' The group is always taken from GroupId, not from a control; only the codes below come
        ' from the lookups.
        Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
        Dim prmFromYearCode As New SqlParameter("@JournalFromYearCode", SqlDbType.NVarChar, 20)
        Dim prmFromPeriodCode As New SqlParameter("@JournalFromPeriodCode", SqlDbType.NVarChar, 20)
        Dim prmToYearCode As New SqlParameter("@JournalToYearCode", SqlDbType.NVarChar, 20)
        Dim prmToPeriodCode As New SqlParameter("@JournalToPeriodCode", SqlDbType.NVarChar, 20)
        Dim prmGroupEntityCode As New SqlParameter("@JournalGroupCode", SqlDbType.NVarChar, 20)
        Dim prmEntityCode As New SqlParameter("@JournalEntityCode", SqlDbType.NVarChar, 20)
        Dim prmAggEntityCode As New SqlParameter("@JournalAggregateGroupCode", SqlDbType.NVarChar, 20)
        Dim prmGrossEntityCode As New SqlParameter("@JournalAggregateEntityCode", SqlDbType.NVarChar, 20)
        Dim prmFromOtherSP As New SqlParameter("@FromOtherSP", SqlDbType.Bit)
        Dim prmAllGroup As New SqlParameter("@bAllGroup", SqlDbType.Bit)
        Dim prmExcludeAutoReversal As New SqlParameter("@ExcludeAutoReversal", SqlDbType.Bit)
        Dim prmChangePLDivtoRE As New SqlParameter("@ChangePLDivtoRE", SqlDbType.Bit)
        Dim prmOrderBy As New SqlParameter("@SortBy", SqlDbType.Int)

        ' Any exception is passed on to the caller, so a failed procedure call is not hidden
        ' behind the dataset the caller passed in.
        Try
            prmGroupCode.Value = GroupId

            ' Each of the eight lookups follows the same rule: blank or whitespace-only text sends
            ' an empty string, otherwise the keyed code column is sent. For example, a from-year
            ' lookup left blank sends @JournalFromYearCode as "", not DBNull, so the procedure
            ' must accept "" as meaning no filter.
            If (cboFromYear.Text.Trim <> "") Then
                prmFromYearCode.Value = cboFromYear.Text("Fin_Year_Code")
            Else
                prmFromYearCode.Value = ""
            End If

            If (cboFromPeriod.Text.Trim <> "") Then
                prmFromPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            Else
                prmFromPeriodCode.Value = ""
            End If

            If (cboToYear.Text.Trim <> "") Then
                prmToYearCode.Value = cboToYear.Text("Fin_Year_Code")
            Else
                prmToYearCode.Value = ""
            End If

            If (cboToPeriod.Text.Trim <> "") Then
                prmToPeriodCode.Value = cboToPeriod.Text("Fin_Period_Code")
            Else
                prmToPeriodCode.Value = ""
            End If

            If (cboGroup.Text.Trim <> "") Then
                prmGroupEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
            Else
                prmGroupEntityCode.Value = ""
            End If

            If (cboEntity.Text.Trim <> "") Then
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            Else
                prmEntityCode.Value = ""
            End If

            If (cboAgrGroup.Text.Trim <> "") Then
                prmAggEntityCode.Value = cboAgrGroup.Text("Fin_Entity_Main_Code")
            Else
                prmAggEntityCode.Value = ""
            End If

            If (cboAgrEntity.Text.Trim <> "") Then
                prmGrossEntityCode.Value = cboAgrEntity.Text("Fin_Entity_Main_Code")
            Else
                prmGrossEntityCode.Value = ""
            End If

            ' This caller always sends False, which separates a direct report run from any use of
            ' the procedure by another procedure.
            prmFromOtherSP.Value = False

            prmAllGroup.Value = chkAllGroup.Checked

            prmExcludeAutoReversal.Value = chkExcludeAutoReversal.Checked

            prmChangePLDivtoRE.Value = chkChangePLDivtoRE.Checked

            ' Unlike the code fields above, the sort order is read without a blank check, so an
            ' empty sort lookup sends whatever Text("ParameterID") yields for an empty selection.
            prmOrderBy.Value = cboSortBy.Text("ParameterID")

            ' Parameters are passed in this order; each SqlParameter carries its own name, so they
            ' are bound by name.
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                    "Finproc_Trx_JournalTransactionListingBYCOAReport", _
                    prmGroupCode, _
                    prmFromYearCode, prmFromPeriodCode, _
                    prmToYearCode, prmToPeriodCode, _
                    prmGroupEntityCode, prmEntityCode, _
                    prmAggEntityCode, prmGrossEntityCode, _
                    prmFromOtherSP, prmAllGroup, prmExcludeAutoReversal, _
                    prmChangePLDivtoRE, prmOrderBy)

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region "NCI Report"

    ''' <summary>
    ''' Builds the Proof of Noncontrolling Interest workbook at txtLocation.Text. It returns True
    ''' unless any step throws, in which case it returns False and sErrorMsg holds the exception
    ''' message.
    ''' </summary>
    Private Function gf_InitializeNCIRpt(ByRef cboFromPeriod As FMerge_LookUp, _
                           ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                           ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                           ByRef cboLevel As FMerge_LookUp, ByRef rbtnDirect As System.Windows.Forms.RadioButton, _
                           ByRef rbtnEffective As System.Windows.Forms.RadioButton, ByRef rbtnFixed As System.Windows.Forms.RadioButton, _
                           ByRef cboPercentageShareholding As FMerge_LookUp, _
                           ByRef txtLocation As FMerge_TextBox, _
                           ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeNCIRpt = True

            Dim inDataset As New DataSet
            Dim outReport As ReportViewer
            Dim ReportFile As String
            Dim DatasetSource As String

            Dim sPeriodStatus As String = ""
            Dim sGroupName As String = ""
            Dim sReportDesc As String = ""

            ' The RDLC file and the dataset source name must agree with the report definition; the
            ' same DatasetSource string is used both to rename the table and as the export
            ' argument.
            ReportFile = "Rpt_ProofOfMinorityInterest.rdlc"
            DatasetSource = "DS_Temp_Rpt_QuanliyingSummary"

            outReport = New ReportViewer

            ' sPeriodStatus is passed in the sReportName slot, so after this call it holds "Proof
            ' Of Noncontrolling Interest" and goes to gf_ExportExcel as its third argument.
            ' blnIsReport is passed as True explicitly.
            Call gf_ProcessNCIRpt(cboFromPeriod, cboGroup, cboEntity, chkRemoveZero, chkShowDetail, _
                cboLevel, rbtnDirect, rbtnEffective, rbtnFixed, cboPercentageShareholding, _
                inDataset, sPeriodStatus, sGroupName, sReportDesc, True)
            ' Renaming must come after the process call, because that call replaces inDataset with
            ' the procedure's result and discards the empty DataSet created above.
            ps_ChangeDSTblName(inDataset, DatasetSource)
            gclsReport.gf_ExportExcel(outReport, inDataset, sPeriodStatus, DatasetSource, ReportFile, sGroupName, sReportDesc, txtLocation.Text, sWsDesc)

        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_InitializeNCIRpt = False
        End Try
    End Function

    ''' <summary>
    ''' Picks the entity, group name and report description from the controls and runs one of two
    ''' proof-of-minority-interest procedures, depending on whether the Direct option is selected.
    ''' </summary>
    Private Sub gf_ProcessNCIRpt(ByRef cboFromPeriod As FMerge_LookUp, _
                           ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                           ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                           ByRef cboLevel As FMerge_LookUp, ByRef rbtnDirect As System.Windows.Forms.RadioButton, _
                           ByRef rbtnEffective As System.Windows.Forms.RadioButton, ByRef rbtnFixed As System.Windows.Forms.RadioButton, _
                           ByRef cboPercentageShareholding As FMerge_LookUp, _
                           ByRef inDataset As DataSet, _
                           ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String, _
                           Optional ByRef blnIsReport As Boolean = True)
        ' Exceptions are passed on, so a failed procedure call makes gf_InitializeNCIRpt
        ' return False with the error message.
        Try
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmGroupOnly As New SqlParameter("@bGroupOnly", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)
            Dim prmDirect As New SqlParameter("@bDirect", SqlDbType.Bit)
            Dim prmEffective As New SqlParameter("@bEffective", SqlDbType.Bit)
            Dim prmFixed As New SqlParameter("@bFixed", SqlDbType.Bit)
            Dim prmFixedType As New SqlParameter("@FixedType", SqlDbType.NVarChar, 50)
            Dim prmIsReport As New SqlParameter("@IsReport", SqlDbType.Bit)
            Dim prmCustomDetailTotalOnly As New SqlParameter("@CustomDetailTotalOnly", SqlDbType.Bit)

            ' Returned through the ByRef sReportName, which gf_InitializeNCIRpt receives in its
            ' sPeriodStatus variable.
            sReportName = "Proof Of Noncontrolling Interest"

            prmGroupCode.Value = GroupId
            ' Nothing, not DBNull.Value, is assigned. ADO.NET then sends no value for @FinParent,
            ' so the procedure's own default applies.
            prmFinParent.Value = Nothing
            ' An empty group code means entity mode: the entity lookup supplies both the code and
            ' the display name. Otherwise the group lookup is used and the entity lookup is
            ' ignored. Both branches send @bGroupOnly as False.
            If cboGroup.Text("Fin_Entity_Main_Code") = "" Then
                prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
                strGroupName = cboEntity.Text
            Else
                prmEntityCode.Value = cboGroup.Text("Fin_Entity_Main_Code")
                prmGroupOnly.Value = False
                strGroupName = cboGroup.Text
            End If
            prmFinPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = cboLevel.Text("ParameterID")
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmShowAcc.Value = chkShowDetail.Checked
            prmDirect.Value = rbtnDirect.Checked
            prmEffective.Value = rbtnEffective.Checked
            prmFixed.Value = rbtnFixed.Checked
            ' The fixed type is the lookup's display text, not a keyed column, so it is sent as
            ' shown to the user, up to 50 characters.
            prmFixedType.Value = cboPercentageShareholding.Text
            prmIsReport.Value = blnIsReport
            prmCustomDetailTotalOnly.Value = False


            ' Gives the description as the year type followed by the period text. For example,
            ' "FY" and period "P12" yield "FY P12".
            strReportDesc = pgTransactionYearType + " " + cboFromPeriod.Text

            ' When Direct is not selected, the main procedure is called and also receives the
            ' effective and fixed flags, the fixed type, @IsReport and @CustomDetailTotalOnly. The
            ' Direct procedure receives only the first eight parameters, so @bDirect is passed to
            ' neither call.
            If rbtnDirect.Checked <> True Then
                inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                        "Finproc_Rpt_ProofOfMinorityInterest", _
                        prmGroupCode, prmFinParent, _
                        prmEntityCode, prmFinPeriodCode, _
                        prmLevel, prmRemoveZero, _
                        prmGroupOnly, prmShowAcc, _
                        prmEffective, prmFixed, prmFixedType, prmIsReport, prmCustomDetailTotalOnly)
            Else
                inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, _
                        "Finproc_Rpt_ProofOfMinorityInterest_Direct", _
                        prmGroupCode, prmFinParent, _
                        prmEntityCode, prmFinPeriodCode, _
                        prmLevel, prmRemoveZero, _
                        prmGroupOnly, prmShowAcc)
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Asso Report"

    ''' <summary>
    ''' Builds the Proof of Associate or JV workbook in the same sequence as gf_InitializeNCIRpt,
    ''' with its own RDLC file but the same dataset source name. It returns False with the message
    ''' in sErrorMsg if any step throws.
    ''' </summary>
    Private Function gf_InitializeAssoRpt(ByRef cboFromPeriod As FMerge_LookUp, _
                           ByRef cboEntity As FMerge_LookUp, _
                           ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                           ByRef txtLocation As FMerge_TextBox, _
                           ByRef sWsDesc As String, ByRef sErrorMsg As String) As Boolean
        Try
            gf_InitializeAssoRpt = True

            Dim inDataset As New DataSet
            Dim outReport As ReportViewer
            Dim ReportFile As String
            Dim DatasetSource As String

            Dim sPeriodStatus As String = ""
            Dim sGroupName As String = ""
            Dim sReportDesc As String = ""

            ReportFile = "Rpt_ProofOfAssociate_Group.rdlc"
            DatasetSource = "DS_Temp_Rpt_QuanliyingSummary"

            outReport = New ReportViewer

            ' sPeriodStatus again lands in the sReportName slot, so it carries "Proof of Associate
            ' or JV - Equity" into the export call.
            Call gf_ProcessAssoRpt(cboFromPeriod, cboEntity, _
                                          chkRemoveZero, chkShowDetail, _
                                          inDataset, sPeriodStatus, sGroupName, sReportDesc)
            ps_ChangeDSTblName(inDataset, DatasetSource)
            gclsReport.gf_ExportExcel(outReport, inDataset, sPeriodStatus, DatasetSource, ReportFile, sGroupName, sReportDesc, txtLocation.Text, sWsDesc)

        Catch ex As Exception
            sErrorMsg = ex.Message
            gf_InitializeAssoRpt = False
        End Try
    End Function

    ''' <summary>
    ''' Runs the associate proof procedure for one entity and period. Unlike the NCI report, the
    ''' level and investing company are fixed here, not read from controls.
    ''' </summary>
    Private Sub gf_ProcessAssoRpt(ByRef cboFromPeriod As FMerge_LookUp, _
                           ByRef cboEntity As FMerge_LookUp, _
                           ByRef chkRemoveZero As CheckBox, ByRef chkShowDetail As CheckBox, _
                           ByRef inDataset As DataSet, _
                           ByRef sReportName As String, ByRef strGroupName As String, ByRef strReportDesc As String)
        ' Exceptions are passed on, so gf_InitializeAssoRpt returns False when the
        ' procedure call fails.
        Try
            Dim sPrc As String = ""
            Dim prmGroupCode As New SqlParameter("@GroupCode", SqlDbType.Int)
            Dim prmFinParent As New SqlParameter("@FinParent", SqlDbType.Int)
            Dim prmEntityCode As New SqlParameter("@EntityCode", SqlDbType.Int)
            Dim prmInvestingCompany As New SqlParameter("@InvestingCompany", SqlDbType.Int)
            Dim prmFinPeriodCode As New SqlParameter("@FinPeriodCode", SqlDbType.Int)
            Dim prmLevel As New SqlParameter("@intLevel", SqlDbType.Int)
            Dim prmRemoveZero As New SqlParameter("@bRemoveZero", SqlDbType.Bit)
            Dim prmShowAcc As New SqlParameter("@ShowAcc", SqlDbType.Bit)

            sReportName = "Proof of Associate or JV - Equity"

            ' The display name comes from the entity lookup's text, while the parameter below uses
            ' its keyed code column.
            strGroupName = cboEntity.Text

            sPrc = "Finproc_Rpt_ProofOfAssociate_Group"

            prmGroupCode.Value = GroupId
            ' As in the NCI report, Nothing leaves @FinParent to the procedure's default.
            prmFinParent.Value = Nothing
            prmEntityCode.Value = cboEntity.Text("Fin_Entity_Main_Code")
            ' Investing company 0 and level 1 are constants sent on every run; only the entity,
            ' period and the two check boxes vary.
            prmInvestingCompany.Value = 0
            prmFinPeriodCode.Value = cboFromPeriod.Text("Fin_Period_Code")
            prmLevel.Value = 1
            prmRemoveZero.Value = chkRemoveZero.Checked
            prmShowAcc.Value = chkShowDetail.Checked
            inDataset = clsConnection.gf_ExecuteStoredProcedureDataSet(CommandType.StoredProcedure, sPrc, _
                                                                  prmGroupCode, prmFinParent, prmEntityCode, prmInvestingCompany, _
                                                                  prmFinPeriodCode, prmLevel, prmRemoveZero, _
                                                                  prmShowAcc)

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Only the table at index 0 is renamed; the loop skips every other index. A dataset with three
    ''' tables keeps the names of tables 1 and 2, and an empty dataset is left unchanged.
    ''' </summary>
    Private Sub ps_ChangeDSTblName(ByRef inDataset As DataSet, ByRef sDatasetSource As String)
        Dim intCtr As Integer

        With inDataset
            If .Tables.Count > 0 Then
                For intCtr = 0 To .Tables.Count - 1
                    If intCtr = 0 Then
                        .Tables(intCtr).TableName = sDatasetSource
                    End If
                Next
            End If
        End With
    End Sub


    ''' <summary>
    ''' Looks up the chosen group, or entity when no group is chosen, and writes its short
    ''' description into txtSender. It returns False after passing any exception to
    ''' GlobalModule.gclsError.gf_ErrorHandler.
    ''' </summary>
    Public Function gf_GeneratePrefix(ByRef cboGroup As FMerge_LookUp, ByRef cboEntity As FMerge_LookUp, _
                                      ByRef txtSender As FMerge_TextBox) As Boolean
        Try
            gf_GeneratePrefix = True

            Dim dsOut As New DataSet
            Dim strPrefixCode As String = ""
            Dim strPrefixSD As String = ""
            Dim strLevel As String = ""
            Dim strCbo As String = ""
            Dim strPrefix As String = ""
            Dim sPrc As String

            ' A non-blank group takes priority. The group query joins M_Entity_Details to get
            ' Short_Description, while the entity query reads it from M_Entity_Main directly.
            If cboGroup.Text.Trim <> "" Then
                sPrc = "SELECT EntityFrontCode, B.Short_Description " & _
                        "FROM M_Entity_Main A WITH (NOLOCK) " & _
                        "INNER JOIN M_Entity_Details B WITH (NOLOCK) ON " & _
                        "     A.Fin_Entity_Main_Code = B.Fin_Entity_Main_Code " & _
                        "WHERE Group_Code = '" & GroupId & "' AND A.Fin_Entity_Main_Code = '" & Replace(cboGroup.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
                strLevel = "G" : strCbo = "(Group)"
            Else
                sPrc = "SELECT EntityFrontCode, Short_Description FROM M_Entity_Main WITH (NOLOCK) " & _
                        "WHERE Group_Code = '" & GroupId & "' AND Fin_Entity_Main_Code = '" & Replace(cboEntity.Text("Fin_Entity_Main_Code"), "'", "''") & "'"
                strLevel = "E" : strCbo = "(Entity)"
            End If

            ' The empty DataSet created above is disposed before the variable is pointed at the
            ' query result.
            dsOut.Dispose()
            dsOut = clsConnection.gf_NewExecuteDataset(sPrc)
            With dsOut
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' Only the first row is read. If nothing matches, both strings stay "" and
                        ' the text box is cleared. A DBNull in either column fails the String
                        ' conversion, which sends control to the error handler and returns False.
                        If .Rows.Count > 0 Then
                            strPrefixCode = .Rows(0).Item("EntityFrontCode")
                            strPrefixSD = .Rows(0).Item("Short_Description")
                        End If
                    End With
                End If
            End With
            ' The text box receives the short description; the front code read above is not part
            ' of the result.
            strPrefix = strPrefixSD
            txtSender.Text = strPrefix
        Catch ex As Exception
            GlobalModule.gclsError.gf_ErrorHandler(ex, True)
            gf_GeneratePrefix = False
        End Try
    End Function

End Class
