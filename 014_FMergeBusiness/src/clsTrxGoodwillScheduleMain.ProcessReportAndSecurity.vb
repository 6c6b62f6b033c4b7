' Turns the goodwill schedule's chosen report type into a rendered report, checks the current user
' group's rights on the "GoodwillGrp" form, and checks that the forex rates the chosen type needs
' are filled in. gf_ProcessReport maps each type code to a heading, an RDLC file and one of the
' class's dataset fields. It gets the heading's fiscal period from SelectFiscalPeriod and passes
' everything to gclsReport.gf_ExecuteReport, then shows the returned form. The datasets are read
' as they stand and nothing here fills them, so they must already hold tables or no report
' appears. gf_Validate flags the first missing or non-positive rate on the trial-balance tabs the
' type uses, and the three security functions each ask clsData once and treat any exception as a
' denial.
Imports System.Data.SqlClient
Imports System.Drawing.Color
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class clsTrxGoodwillScheduleMain
    Inherits clsData


    ''' <summary>
    ''' Picks the heading, RDLC file and dataset for the report type selected in cboType and shows
    ''' the report for the entity in cboEntity. Only dtpDate's value feeds the period in the
    ''' heading.
    ''' </summary>
    Public Sub gf_ProcessReport(ByRef ErrorProvider As ErrorProvider, ByRef MdiMain As Form, ByRef Rpt_Container As MelbeTor.Rpt_Container, ByRef cboType As DrateTix.FMerge_LookUp, ByRef cboEntity As DrateTix.FMerge_LookUp, ByRef dtpDate As DateTimePicker)
        Dim strHeaderRpt As String
        Dim strDatasetHdr As String
        Dim strReportPath As String
        Dim strReportType As String

        Try
            ErrorProvider.Clear()

            strHeaderRpt = ""
            strReportType = ""
            ' The code from cboType, not its displayed text, drives every branch below. A code
            ' that matches no branch falls through with no report and no error.
            strReportType = cboType.Text("code")


            ' Every branch passes this same dataset name to gf_ExecuteReport, whichever dataset
            ' field and RDLC file it uses.
            strDatasetHdr = "DS_Temp_Rpt_QuanliyingSummary"

            ' These five codes share Rpt_Goodwill.rdlc and GoodwillDS and differ only in heading.
            ' The heading is "Period " plus the fiscal period plus a title, so if
            ' SelectFiscalPeriod returns 12 for the date, W_AcquisitionGoodwill gives "Period 12
            ' Goodwill Report".
            If strReportType = "W_AcquisitionGoodwill" OrElse strReportType = "W_ComputationMinorityInterest" OrElse strReportType = "W_AssociatedGoodwill" OrElse strReportType = "W_AcquisitionGoodwill_PreSubsiShares" OrElse strReportType = "W_AssociatedGoodwill_PMAcq" Then
                If strReportType = "W_ComputationMinorityInterest" Then
                    strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Noncontrolling Interest Report"
                ElseIf strReportType = "W_AcquisitionGoodwill_PreSubsiShares" Then
                    strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Goodwill for Shares Held Prior to Subsidiary Status Report"
                ElseIf strReportType = "W_AssociatedGoodwill_PMAcq" Then
                    strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Piecemeal Acquisition of Associates/JV-Equity Goodwill Report"
                Else
                    ' Reached by W_AcquisitionGoodwill and W_AssociatedGoodwill, which share this
                    ' one heading.
                    strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Goodwill Report"
                End If


                strReportPath = "Rpt_Goodwill.rdlc"

                ' When the dataset has no tables, nothing is shown and no message is given. Any
                ' exception in this method, including one from the period lookup, is passed on to
                ' the caller, which shows it, and no report is shown.
                If GoodwillDS.Tables.Count > 0 Then
                    ' cboEntity.Text and an empty string are passed through as the last two
                    ' arguments, and the form gf_ExecuteReport returns is opened by
                    ' clsData.ShowForm.
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If

            ElseIf strReportType = "W_PiecemealAcquisitionGoodwill" Then
                ' The piecemeal-acquisition report has its own RDLC file and reads
                ' GoodwillDS_PiecemealGW instead of GoodwillDS.
                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Piecemeal Acquisitionn (Post Subsi Status) Report"
                strReportPath = "Rpt_GoodwillPiecemealGW.rdlc"

                If GoodwillDS_PiecemealGW.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS_PiecemealGW, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If


            ElseIf strReportType = "W_ComputationMinorityInterestPL" Then


                ' The profit-or-loss share report reads GoodwillDS2 through Rpt_Goodwill2.rdlc.
                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Noncontrolling Interest of Profit or Loss Report"
                strReportPath = "Rpt_Goodwill2.rdlc"

                If GoodwillDS2.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS2, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If

            ElseIf strReportType = "W_MinorityInterestDisposal" OrElse strReportType = "W_DisposalGainLoss" OrElse strReportType = "W_PiecemealDisposalGainLoss" OrElse strReportType = "W_ComputationMIPnLForPMAcqTB" OrElse strReportType = "W_DisposalGainLoss_SubsiToAss" Then

                ' In this group the title is chosen first and the period prefix is added at the
                ' shared step below. All five codes render Rpt_Goodwill3.rdlc from GoodwillDS3.
                If strReportType = "W_MinorityInterestDisposal" Then
                    strHeaderRpt = "Minority Interest on Disposal of Subsidiary Report"
                ElseIf strReportType = "W_DisposalGainLoss" Or cboType.Text("code") = "W_DisposalGainLoss_SubsiToAss" Then
                    strHeaderRpt = "Gain Loss on Disposal Report"
                ElseIf strReportType = "W_PiecemealDisposalGainLoss" Then
                    strHeaderRpt = "Gain Loss on Piecemeal Disposal Report"
                ElseIf strReportType = "W_ComputationMIPnLForPMAcqTB" Then
                    strHeaderRpt = "Minority Interest Share of Result Report"
                End If


                ' Each of the five codes sets a title above, so the prefix is never left alone.
                ' For example, W_PiecemealDisposalGainLoss with period 12 yields "Period 12 Gain
                ' Loss on Piecemeal Disposal Report".
                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " " & strHeaderRpt
                strReportPath = "Rpt_Goodwill3.rdlc"


                If GoodwillDS3.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS3, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If

            ElseIf strReportType = "W_MinorityInterestForexExchangeReserve" Then
                ' The forex exchange reserve report reads GoodwillDS4 through Rpt_Goodwill4.rdlc.
                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Minority Interest of Forex Exchange Reserve Report"
                strReportPath = "Rpt_Goodwill4.rdlc"

                If GoodwillDS4.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS4, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If

            ElseIf strReportType = "W_PiecemealMinorityInterestDisposal" OrElse strReportType = "W_PiecemealMIDisposalChangeStatus" Then
                ' Both piecemeal disposal codes render Rpt_Goodwill5.rdlc from GoodwillDS5 and
                ' differ only in heading.
                If strReportType = "W_PiecemealMinorityInterestDisposal" Then
                    strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Noncontrolling Interest on Piecemeal Disposal Report"
                ElseIf strReportType = "W_PiecemealMIDisposalChangeStatus" Then
                    strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Subsidiary to Associates-Noncontrolling Interest Disposal Report"
                End If

                strReportPath = "Rpt_Goodwill5.rdlc"

                If GoodwillDS5.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS5, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If

            ElseIf strReportType = "W_ComputationMIExchangeReservePMAcqTB" Then
                ' This pairs GoodwillDS8 with Rpt_Goodwill8.rdlc.
                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Minority Interest Share of Forex Exchange Report"
                strReportPath = "Rpt_Goodwill8.rdlc"

                If GoodwillDS8.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS8, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If


            ElseIf strReportType = "W_PiecemealAssociatedDisposal" Then
                ' The fixed title gets the same period prefix as the disposal group. The RDLC file
                ' here is Rpt_Goodwill9.rdlc, while the data comes from GoodwillDS10.
                strHeaderRpt = "Disposal/Piecemeal Disposal of Associates/JV - Equity Report"
                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " " & strHeaderRpt

                strReportPath = "Rpt_Goodwill9.rdlc"

                If GoodwillDS10.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, GoodwillDS10, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If

            ElseIf strReportType = "W_ReMeasurementGainLossPreSubsi" OrElse strReportType = "W_ReMeasureGainLossOthInvPreSubsi" Then
                ' Both remeasurement codes render Rpt_Goodwill10.rdlc from dsGoodwill9 and differ
                ' only in title.
                If strReportType = "W_ReMeasurementGainLossPreSubsi" Then
                    strHeaderRpt = "Remeasurement Gain/Loss on Pre Subsi Shares Report"
                Else
                    strHeaderRpt = "Remeasurement Gain/Loss on Pre Subsi Inv Shares Report"
                End If

                strHeaderRpt = "Period " & SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " " & strHeaderRpt

                strReportPath = "Rpt_Goodwill10.rdlc"

                If dsGoodwill9.Tables.Count > 0 Then
                    clsData.ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsGoodwill9, strHeaderRpt, strDatasetHdr, strReportPath, cboEntity.Text, ""))
                End If
            End If


        Catch ex As Exception
            ' A bare Throw passes the same exception on with its original stack trace.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Looks up the FiscalPeriod text for a financial-period code in M_Period, for use in report
    ''' headings.
    ''' </summary>
    Public Function SelectFiscalPeriod(ByVal FinPeriodCode As String) As String
        Dim strSQLstring As String

        SelectFiscalPeriod = ""

        ' Single quotes in the code are doubled so they stay inside the SQL literal, e.g. A'B
        ' becomes 'A''B'. NOLOCK reads without waiting on other transactions' locks, so
        ' uncommitted rows can be seen.
        strSQLstring = "SELECT FiscalPeriod FROM M_Period WITH (NOLOCK) WHERE Fin_Period_Code='" & Replace(FinPeriodCode, "'", "''") & "'"
        Dim ds As DataSet = clsConnection.gf_ExecuteDataset(strSQLstring)
        ' Only the first table and its first row are read. For a code with no M_Period row the
        ' result stays empty, and a heading then reads "Period  Goodwill Report" with a double
        ' space.
        With ds.Tables(0)
            If .Rows.Count > 0 Then
                ' The column value is converted to String implicitly, so a DBNull FiscalPeriod
                ' raises an exception to the caller instead of returning empty.
                SelectFiscalPeriod = .Rows(0).Item("FiscalPeriod")
            End If
        End With

        Return SelectFiscalPeriod

    End Function

    ''' <summary>
    ''' Returns whether the user's group may save (blnIsSave True, the default) or delete (False) on
    ''' the "GoodwillGrp" form.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(Optional ByRef blnIsSave As Boolean = True) As Boolean
        Try

            gf_ValidateUserSecurities = True
            If blnIsSave Then
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowSaveForm("GoodwillGrp", clsData.UserGroupId)
            Else
                gf_ValidateUserSecurities = clsData.gf_ValidateAllowDeleteForm("GoodwillGrp", clsData.UserGroupId)
            End If


        Catch ex As Exception
            ' The exception is handed to gclsError.gf_ErrorHandler and the function returns False,
            ' so a failed rights lookup counts as a denial rather than a permission.
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateUserSecurities = False
        End Try
    End Function


    ''' <summary>
    ''' Returns whether the user's group may run batch processing on the "GoodwillGrp" form. Any
    ''' exception is handled and reported as False.
    ''' </summary>
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            gf_ValidateBatchProcessUserSecurities = True

            gf_ValidateBatchProcessUserSecurities = clsData.gf_ValidateAllowProcessForm("GoodwillGrp", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function


    ''' <summary>
    ''' Returns the result of clsData's view-only check for the user's group on "GoodwillGrp". Any
    ''' exception is handled and reported as False.
    ''' </summary>
    Public Function gf_ValidateViewReportUserSecurities() As Boolean
        Try
            gf_ValidateViewReportUserSecurities = True

            gf_ValidateViewReportUserSecurities = clsData.gf_ValidateViewOnlyForm("GoodwillGrp", clsData.UserGroupId)

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)

            gf_ValidateViewReportUserSecurities = False
        End Try
    End Function


    ''' <summary>
    ''' Checks the forex rates required by the selected report type and returns False at the first
    ''' one that fails, marking that box in ErrorProvider and switching TabDetails to its tab.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As ErrorProvider, ByRef cboType As DrateTix.FMerge_LookUp, ByRef numTB1ClosingRate As DrateTix.FMerge_NumberBox, ByRef TabDetails As TabControl, ByRef numTB1AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB2ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB2AvrRate As DrateTix.FMerge_NumberBox, ByRef numTB3ClosingRate As DrateTix.FMerge_NumberBox, ByRef numTB3AvrRate As DrateTix.FMerge_NumberBox) As Boolean
        Dim strReportType As String
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            ' With no type chosen there is nothing to check, so the result stays True.
            If cboType.Text.Trim = "" Then
                Exit Function
            End If

            strReportType = cboType.Text("Code")

            ' Rates are checked closing before average and TB1 before TB2 before TB3, and only the
            ' first failure is flagged. Codes not listed here, such as the disposal types, need no
            ' rate and pass.
            Select Case strReportType
                Case "W_AcquisitionGoodwill", "W_AcquisitionGoodwill_PreSubsiShares"
                    ' Any rate that IsDBNumberNull yields as zero or less fails. For example, a
                    ' closing rate of 0 or -1.5 is rejected and 0.0001 passes.
                    If clsExtended.IsDBNumberNull(numTB1ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        ' The tab is switched so the flagged box is on screen when the error icon
                        ' appears.
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If

                ' These three codes need both the TB1 closing and average rates.
                Case "W_AssociatedGoodwill", "W_AssociatedGoodwill_PMAcq", "W_ComputationMinorityInterest"
                    If clsExtended.IsDBNumberNull(numTB1ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If
                    If clsExtended.IsDBNumberNull(numTB1AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If

                ' This type needs all six rates, closing and average, on TB1, TB2 and TB3.
                Case "W_ComputationMIExchangeReservePMAcqTB"
                    If clsExtended.IsDBNumberNull(numTB1ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB1AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If
                    If clsExtended.IsDBNumberNull(numTB2ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB2ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB2")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB2AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB2AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB2")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB3ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB3ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB3")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB3AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB3AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB3")
                        gf_Validate = False
                        Exit Function
                    End If

                ' The profit-or-loss share needs only average rates, on TB1 and TB2. Closing rates
                ' are not checked.
                Case "W_ComputationMinorityInterestPL"
                    If clsExtended.IsDBNumberNull(numTB1AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB2AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB2AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB2")
                        gf_Validate = False
                        Exit Function
                    End If
                ' The forex reserve type needs closing and average rates on TB1 and TB2 but not on
                ' TB3.
                Case "W_MinorityInterestForexExchangeReserve"
                    If clsExtended.IsDBNumberNull(numTB1ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB1AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB1AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB1")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB2ClosingRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB2ClosingRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB2")
                        gf_Validate = False
                        Exit Function
                    End If

                    If clsExtended.IsDBNumberNull(numTB2AvrRate.Text) <= 0 Then
                        ErrorProvider.SetError(numTB2AvrRate, clsError.resourcesError.GetString("InvalidForex"))
                        TabDetails.SelectTab("TabTB2")
                        gf_Validate = False
                        Exit Function
                    End If


            End Select
        Catch ex As Exception
            ' Unlike the security checks, the exception is not passed to gclsError. The caller
            ' only gets False, and no box is flagged unless SetError had already run.
            gf_Validate = False
        End Try
    End Function

End Class
