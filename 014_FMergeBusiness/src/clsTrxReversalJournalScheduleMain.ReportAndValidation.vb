' Totals the reversal detail grid into the summary boxes for the selected schedule type, adds the
' column layout of five reversal tables, shows the report for the selected type, and checks
' permissions and amounts before saving. The type code read from cboType decides which lookup,
' number box, data set, title and report file each method uses. The five schedule types are
' W_ReversalNCI, W_ReversalGoodwillAmortised, W_PiecemealAssociatedDisposalDeamed,
' W_ReversalJournalEntry and W_ReversalJournalEntryRatio. gf_BuildDatatable adds columns to tables
' held by the class, so calling it a second time on the same tables would fail with duplicate
' column names. The totalling and report methods pass exceptions to gclsError.gf_ErrorHandler and
' return nothing, while the permission checks log the error and deny.
Option Strict Off
Option Explicit On
Imports MelbeTor
Imports DrateTix
Imports System.windows.forms
Partial Public Class clsTrxReversalJournalScheduleMain
    Inherits clsData

#Region "Declaration"
#End Region

#Region "Function & Handling Event"

    ' Kiem tra va xuat total debit/credit/variance cua cac bang detail
    Public Sub gf_TotalDebitCredit(ByRef cboType As DrateTix.FMerge_LookUp, ByRef dgResult As DrateTix.FMerge_DataGridViewEntry, _
                                   ByRef cboMI As DrateTix.FMerge_LookUp, ByRef txtMI As DrateTix.FMerge_NumberBox, _
                                   ByRef cboInvestmentAssociates As DrateTix.FMerge_LookUp, ByRef txtInvestmentAssociates As DrateTix.FMerge_NumberBox, _
                                     ByRef cboInvestmentAssociatesDeemed As DrateTix.FMerge_LookUp, ByRef txtInvestmentAssociatesDeemed As DrateTix.FMerge_NumberBox, _
                                     ByRef txtReversalJrTotalDebit As DrateTix.FMerge_NumberBox, ByRef txtReversalJrTotalCredit As DrateTix.FMerge_NumberBox, _
                                     ByRef txtReversalJrTotalVariance As DrateTix.FMerge_NumberBox)

        ' dblDebit and dblCredit add up every non-empty row, while dblMIDebit keeps a net
        ' debit-minus-credit figure for the rows whose account matches strMICOACode.
        Dim i As Integer
        Dim dblDebit As Double
        Dim dblCredit As Double
        Dim dblMIDebit As Double
        Try
            ' "0" stays the account for the two journal entry types, which have no lookup to read;
            ' their net figure is computed but never shown.
            Dim strMICOACode As String = "0"

            ' An empty code means no type is selected in the lookup.
            Dim strType As String = cboType.Text("code")

            ' With nothing selected, the lookup is set to the noncontrolling interest text and the
            ' rest of the method runs as that type.
            If strType = "" Then
                cboType.Text = "Journal Reversal - Noncontrolling Interest"
                strType = "W_ReversalNCI"
            End If

            'Gan fin code
            Select Case strType
                Case "W_ReversalNCI"
                    ' Each of the first three types reads its account from its own lookup, so the
                    ' net figure belongs to that lookup's account only.
                    strMICOACode = cboMI.Text("Fin_COA_Code")
                Case "W_ReversalGoodwillAmortised"
                    strMICOACode = cboInvestmentAssociates.Text("Fin_COA_Code")
                Case "W_PiecemealAssociatedDisposalDeamed"
                    strMICOACode = cboInvestmentAssociatesDeemed.Text("Fin_COA_Code")
            End Select

            With dgResult
                For i = 0 To .Rows.Count - 1
                    ' Rows whose first cell is empty are skipped and add nothing to the totals.
                    If CStr(.Rows(i).Cells(0).Value) > "" Then
                        ' The account is read from the cell's Tag, not its Value, and Option
                        ' Strict Off lets that Object be compared directly with the string.
                        If .Rows(i).Cells("FinCOACode").Tag = strMICOACode Then
                            ' Worked example: two rows on the matching account, one with Debit 500
                            ' and one with Credit 120, leave dblMIDebit at 380.
                            dblMIDebit += IsDBNumberNull(.Rows(i).Cells("Debit").Value) - IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                        End If
                        ' These totals include every non-empty row, whatever its account, and
                        ' IsDBNumberNull turns each cell into a number before it is added.
                        dblDebit += IsDBNumberNull(.Rows(i).Cells("Debit").Value)
                        dblCredit += IsDBNumberNull(.Rows(i).Cells("Credit").Value)
                    End If
                Next
            End With

            ' Only the boxes of the current type are written; the three single-account types
            ' ignore the debit and credit totals, and the journal entry types ignore the net
            ' figure.
            Select Case strType
                Case "W_ReversalNCI"
                    txtMI.Text = FormatNumber(IsDBNumberNull(dblMIDebit), False)
                Case "W_ReversalGoodwillAmortised"
                    txtInvestmentAssociates.Text = FormatNumber(IsDBNumberNull(dblMIDebit), False)
                Case "W_PiecemealAssociatedDisposalDeamed"
                    txtInvestmentAssociatesDeemed.Text = FormatNumber(IsDBNumberNull(dblMIDebit), False)
                Case "W_ReversalJournalEntry", "W_ReversalJournalEntryRatio"
                    txtReversalJrTotalDebit.Text = FormatNumber(IsDBNumberNull(dblDebit), False)
                    txtReversalJrTotalCredit.Text = FormatNumber(IsDBNumberNull(dblCredit), False)
                    ' Variance is debit minus credit, so a debit of 1000 and a credit of 950 show
                    ' 50, and a credit-heavy grid shows a negative value.
                    txtReversalJrTotalVariance.Text = FormatNumber(dblDebit - dblCredit, False)
            End Select
        Catch ex As Exception
            ' Passing True here, unlike the permission checks, is how the form's totalling errors
            ' are reported.
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "New"

    Public Sub gf_BuildDatatable()

        ' Every table stores amounts as strings; only RowIndex and Level are integers.
        With dtblReversalMI
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("RowIndex", GetType(Integer))
            .Columns.Add("Fin_DetailCOA_Code", GetType(String))
            .Columns.Add("Detail_COA_Code", GetType(String))
            .Columns.Add("Detail_Description", GetType(String))
            .Columns.Add("Ori_Amt", GetType(String))
            .Columns.Add("Reversal_Amt", GetType(String))
            .Columns.Add("GroupType", GetType(String))
            .Columns.Add("Level", GetType(Integer))
        End With

        With dtblReversalGWAmortised
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("RowIndex", GetType(Integer))
            .Columns.Add("Fin_DetailCOA_Code", GetType(String))
            .Columns.Add("Detail_COA_Code", GetType(String))
            .Columns.Add("Detail_Description", GetType(String))
            .Columns.Add("Ori_Amt", GetType(String))
            ' RatioAmt appears only in the amortised goodwill, associates deemed and ratio journal
            ' tables, placed before Reversal_Amt. Amounts in every table are kept as strings; only
            ' Level and the grid row in RowIndex are numeric.
            .Columns.Add("RatioAmt", GetType(String))
            .Columns.Add("Reversal_Amt", GetType(String))
            .Columns.Add("GroupType", GetType(String))
            .Columns.Add("Level", GetType(Integer))
        End With

        ' This table alone has no RowIndex column, so code that reads or writes RowIndex cannot
        ' use it as is.
        With dtblReversalAssociatesDeemed
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("Fin_DetailCOA_Code", GetType(String))
            .Columns.Add("Detail_COA_Code", GetType(String))
            .Columns.Add("Detail_Description", GetType(String))
            .Columns.Add("Ori_Amt", GetType(String))
            .Columns.Add("RatioAmt", GetType(String))
            .Columns.Add("Reversal_Amt", GetType(String))
            .Columns.Add("GroupType", GetType(String))
            .Columns.Add("Level", GetType(Integer))
        End With

        With dtblReversalJr
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("RowIndex", GetType(Integer))
            .Columns.Add("Fin_DetailCOA_Code", GetType(String))
            .Columns.Add("Detail_COA_Code", GetType(String))
            .Columns.Add("Detail_Description", GetType(String))
            .Columns.Add("Ori_Amt", GetType(String))
            .Columns.Add("Reversal_Amt", GetType(String))
            .Columns.Add("GroupType", GetType(String))
            .Columns.Add("Level", GetType(Integer))
        End With

        ' The ratio table has the same layout as the amortised goodwill table, with RatioAmt
        ' before Reversal_Amt.
        With dtblReversalJrRatio
            .Columns.Add("Fin_COA_Code", GetType(String))
            .Columns.Add("COA_Code", GetType(String))
            .Columns.Add("Description", GetType(String))
            .Columns.Add("JournalNo", GetType(String))
            .Columns.Add("RowIndex", GetType(Integer))
            .Columns.Add("Fin_DetailCOA_Code", GetType(String))
            .Columns.Add("Detail_COA_Code", GetType(String))
            .Columns.Add("Detail_Description", GetType(String))
            .Columns.Add("Ori_Amt", GetType(String))
            .Columns.Add("RatioAmt", GetType(String))
            .Columns.Add("Reversal_Amt", GetType(String))
            .Columns.Add("GroupType", GetType(String))
            .Columns.Add("Level", GetType(Integer))
        End With
    End Sub
#End Region

#Region "Report"
    Public Sub gf_ProcessReport(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, _
                               ByRef MdiMain As System.Windows.Forms.Form, _
                               ByRef Rpt_Container As MelbeTor.Rpt_Container, _
                               ByRef cboType As DrateTix.FMerge_LookUp, _
                               ByRef cboEntity As DrateTix.FMerge_LookUp, _
                               ByRef dtpDate As System.Windows.Forms.DateTimePicker)

        Dim strReportName As String
        Dim strReportTitle As String
        Dim strFootNote As String
        Try
            ErrorProvider.Clear()
            ' All five types use the same report name; only the data set, title and report file
            ' differ.
            strReportName = "DS_Temp_Rpt_QuanliyingSummary"
            Select Case cboType.Text("code")
                Case "W_ReversalNCI"
                    ' The period in the title comes from SelectFiscalPeriod, applied to the period
                    ' derived from the date picker's value.
                    strReportTitle = "Period " & pclsTrxGoodwillScheduleMain.SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Journal Reversal - Noncontrolling Interest Report"
                    ' The .rdlc file passed in the footnote slot is shared: three types use the
                    ' noncontrolling interest file, and two use the amortised goodwill file.
                    strFootNote = "Rpt_ReversalMISupporting.rdlc"
                    ' The report opens only when the data set already holds at least one table;
                    ' otherwise nothing is shown and no message appears.
                    If dsReversalMI.Tables.Count > 0 Then ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReversalMI, strReportTitle, strReportName, strFootNote, cboEntity.Text, ""))
                Case "W_ReversalGoodwillAmortised"
                    strReportTitle = "Period " & pclsTrxGoodwillScheduleMain.SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Associates/JV - Equity' Share of Goodwill Impairment Report"
                    strFootNote = "Rpt_ReversalGWAmortisedSupporting.rdlc"
                    If dsReversalGWAmortised.Tables.Count > 0 Then ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReversalGWAmortised, strReportTitle, strReportName, strFootNote, cboEntity.Text, ""))
                Case "W_PiecemealAssociatedDisposalDeamed"
                    strReportTitle = "Period " & pclsTrxGoodwillScheduleMain.SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Journal Reversal - Associates/JV's Post Acq Reserve Report"
                    strFootNote = "Rpt_ReversalMISupporting.rdlc"
                    If dsReversalAssociatesDeemed.Tables.Count > 0 Then ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReversalAssociatesDeemed, strReportTitle, strReportName, strFootNote, cboEntity.Text, ""))
                Case "W_ReversalJournalEntry"
                    strReportTitle = "Period " & pclsTrxGoodwillScheduleMain.SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Journal Reversal - Reversal of Journal Entry (Disp of Subsi) Report"
                    strFootNote = "Rpt_ReversalMISupporting.rdlc"
                    If dsReversalJr.Tables.Count > 0 Then ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReversalJr, strReportTitle, strReportName, strFootNote, cboEntity.Text, ""))
                ' An unknown or empty type code matches no case, so no report is produced.
                Case "W_ReversalJournalEntryRatio"
                    strReportTitle = "Period " & pclsTrxGoodwillScheduleMain.SelectFiscalPeriod(gf_Period(dtpDate.Value)) & " Computation of Journal Reversal - PM Disp - Reversal Jr with ratio"
                    strFootNote = "Rpt_ReversalGWAmortisedSupporting.rdlc"
                    If dsReversalJrRatio.Tables.Count > 0 Then ShowForm(gclsReport.gf_ExecuteReport(Rpt_Container, dsReversalJrRatio, strReportTitle, strReportName, strFootNote, cboEntity.Text, ""))
            End Select
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
        End Try
    End Sub
#End Region

#Region "Validate user security"
    ''' <summary>
    ''' blnIsSave picks the check: True asks whether the user group may save the GoodwillGrp form,
    ''' and False asks whether it may delete.
    ''' </summary>
    Public Function gf_ValidateUserSecurities(ByRef blnIsSave As Boolean) As Boolean

        Try
            'Default value is true
            gf_ValidateUserSecurities = True

            ' SAVE
            If blnIsSave Then
                ' if the save is allowed
                gf_ValidateUserSecurities = gf_ValidateAllowSaveForm("GoodwillGrp", UserGroupId)
            Else
                ' DELETE  
                gf_ValidateUserSecurities = gf_ValidateAllowDeleteForm("GoodwillGrp", UserGroupId)
            End If

        Catch ex As Exception
            ' The default value
            gclsError.gf_ErrorHandler(ex, False)
            ' Any exception during the check is logged without interrupting the user and denies
            ' the action.
            gf_ValidateUserSecurities = False
        End Try
    End Function
#End Region

#Region "Validate Batch process permission"
    Public Function gf_ValidateBatchProcessUserSecurities() As Boolean
        Try
            'Default value is true
            gf_ValidateBatchProcessUserSecurities = True
            ' The result is the batch process permission for GoodwillGrp and the user's group; the
            ' earlier True is replaced by this Return.
            Return gf_ValidateAllowProcessForm("GoodwillGrp", UserGroupId)
        Catch ex As Exception
            ' The default value
            gclsError.gf_ErrorHandler(ex, False)
            ' As with save and delete, an exception denies the batch process.
            gf_ValidateBatchProcessUserSecurities = False
        End Try
    End Function
#End Region

#Region "Validate"

    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef dgTB1 As DrateTix.FMerge_DataGridViewEntry, ByRef TabDetails As System.Windows.Forms.TabControl) As Boolean
        Dim i, k As Integer
        Try
            ' The result stays True when the TabTB1 page is missing, when the grid is empty, or
            ' when no amount is negative.
            gf_Validate = True
            ErrorProvider.Clear()
            k = 0
            With TabDetails
                ' The amount check runs only when the TabTB1 page is present on the tab control.
                If .TabPages.IndexOfKey("TabTB1") > -1 Then
                    With dgTB1
                        If .Rows.Count > 0 Then
                            For i = 0 To .Rows.Count - 1
                                ' Rows without an account in the Fin_COA_Code Tag are not checked,
                                ' so blank grid lines pass.
                                If IsDBStrNull(.Rows(i).Cells("Fin_COA_Code").Tag) <> "" Then
                                    ' Columns 4 and 5 are found by position, and only values below
                                    ' zero are flagged; zero and empty cells pass.
                                    If IsDBNumberNull(.Rows(i).Cells(4).Value) < 0 Then
                                        .Rows(i).Cells(4).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                        ' k counts flagged cells, so a row with both amounts
                                        ' negative adds 2.
                                        k = k + 1
                                    End If
                                    If IsDBNumberNull(.Rows(i).Cells(5).Value) < 0 Then
                                        .Rows(i).Cells(5).ErrorText = clsError.resourcesError.GetString("PositiveAmtOnly")
                                        k = k + 1
                                    End If
                                End If
                            Next
                        End If
                    End With
                End If
                ' If any cell is flagged, the grid gets the general error, the user is taken to
                ' the TabTB1 page, and the save is refused.
                If k > 0 Then
                    ErrorProvider.SetError(dgTB1, clsError.resourcesError.GetString("FixErr"))
                    TabDetails.SelectTab("TabTB1")
                    Return False
                End If
            End With
        Catch ex As Exception
            ' Unlike the other methods here, an exception is not passed to the error handler;
            ' validation simply fails.
            Return False
        End Try
    End Function
#End Region
End Class
