' Collects the choices for a cash flow reconciliation report and passes them to a report-building
' helper. The constructor stores the incoming codes. Load fills the group, entity, option-type and
' period lookups through two helper objects, and Shown closes the form if the user group lacks
' permission. Group and entity clear and disable each other, so only one is in use at a time. On
' Process, a background thread runs a progress display while the report routine chosen by report
' type runs, and then the form closes.
Imports System.Threading.Thread
Imports System.Threading
Imports FMergeBusiness.clsData

Public Class Rpt_CF_ReconWorking_Acc

    'Class Variable
    Private pclsTrxCFReconWorkingTool As New clsTrxCFReconWorkingTool
    Private pclsRptCFReconWorkingAcc As New clsRptCFReconWorkingAcc
    Private objError As New ErrorProvider

    Private sReportType, sReportTitle, sOptionType As String
    Private sPeriodCode, sGroupCode, sEntityCode As String

    ''' <summary>
    ''' The values are only copied into fields and nothing is written back, so ByRef has no visible
    ''' effect here.
    ''' </summary>
    Public Sub New(ByRef objReportType As String, ByRef objReportTitle As String, ByRef objOptionType As String, _
                  ByRef objPeriodCode As String, ByRef objGroupCode As String, ByRef objEntityCode As String)
        InitializeComponent()
        sReportType = objReportType
        sReportTitle = objReportTitle
        sOptionType = objOptionType

        sPeriodCode = objPeriodCode
        sGroupCode = objGroupCode
        sEntityCode = objEntityCode

    End Sub

    Private Sub Rpt_CF_ReconWorking_SubCat_Mov_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboGroup, cboEntity, cboOptionType, Nothing)
        ' Selects the passed option type by its ParameterID and locks the combo so the user cannot
        ' change it.
        cboOptionType.ReturnID(sOptionType, "ParameterID")
        cboOptionType.Enabled = False

        ' Only report type "1000" uses the option type, so the label and combo are hidden for
        ' every other type.
        If sReportType <> "1000" Then
            lblOptionType.Visible = False
            cboOptionType.Visible = False
        End If

        pclsRptCFReconWorkingAcc.gf_IntializeForm(txtReportTitle, sReportTitle, cboFromPeriod, sPeriodCode, _
                                                  cboGroup, sGroupCode, cboEntity, sEntityCode)

    End Sub

    Private Sub Rpt_CF_ReconWorking_SubCat_Mov_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim bAllow As Boolean
        Dim sFormName As String = ""
        ' Report type "1000" is checked against the "PLReport" permission, and any other type
        ' against "BSReport".
        If sReportType = "1000" Then
            sFormName = "PLReport"
        Else
            sFormName = "BSReport"
        End If

        bAllow = gf_ValidateAllowViewForm(sFormName, UserGroupId)

        If bAllow = False Then
            Me.Close()
        End If
    End Sub

    Private Sub cboOptionType_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOptionType.TextChanged
        objError.Clear()
        ' Changing the option type rebuilds the period label and combo and clears any shown
        ' errors.
        pclsTrxCFReconWorkingTool.gf_IntializeForm(cboOptionType, lblFromPeriod, cboFromPeriod)
    End Sub

    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        ' This is a string comparison, so any non-empty text, even spaces, clears the group. The
        ' Trim check below re-enables the group only when the entity is blank. For example, an
        ' entity of " " clears the group but leaves it enabled.
        If cboEntity.Text > "" Then
            cboGroup.Text = ""
        End If

        If cboEntity.Text.Trim = "" Then
            cboGroup.Enabled = True
        Else
            cboGroup.Enabled = False
        End If

    End Sub

    Private Sub cboInvestingCo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        ' Mirrors the entity handler, so choosing a group blanks and locks the entity.
        If cboGroup.Text > "" Then
            cboEntity.Text = ""
        End If

        If cboGroup.Text.Trim = "" Then
            cboEntity.Enabled = True
        Else
            cboEntity.Enabled = False
        End If

    End Sub


    Private Sub cboEntity_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboEntity.DataCompleteBinding
        With cboEntity.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("RowNo").Visible = False
            .Columns("Description").HeaderText = "Entity Name"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboInvestingCo_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboGroup.DataCompleteBinding
        With cboGroup.frmLookUpDGV.dgvLookUp
            .Columns("Fin_Entity_Main_Code").Visible = False
            .Columns("Description").HeaderText = "Group"
            .Columns("Description").Width = 105
        End With
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' Each period layout (year, quarter, or period) has different columns, so each branch
            ' hides or relabels only the columns in its layout.
            If pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Year" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Year_Code").Visible = False
                .Columns("FiscalYear").HeaderText = "Financial Year"
                .Columns("FiscalYear").Width = 105
            ElseIf pclsTrxCFReconWorkingTool.pCashFlowTransactionYearType = "Quarter" Then
                .Columns("Fin_Period_Code").Visible = False
                .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
            Else
                .Columns("Fin_Period_Code").Visible = False
                .Columns("RowNo").Visible = False
                .Columns("FiscalPeriod").HeaderText = "Financial Period"
                .Columns("FiscalPeriod").Width = 105
            End If
        End With
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim thread_Renamed As Thread

        Try
            Cursor = Cursors.WaitCursor

            thread_Renamed = Nothing

            'Starts background thread for the ProcessBar
            thread_Renamed = New System.Threading.Thread(AddressOf BackgroundProcessBar)
            thread_Renamed.Priority = ThreadPriority.Highest
            ' As a background thread, it will not keep the process running after the form closes.
            thread_Renamed.IsBackground = True
            thread_Renamed.Start()

            ' Type "1000" goes to the non-cash routine, which takes no report type. Every other
            ' type goes to the general routine along with sReportType.
            If sReportType = "1000" Then
                pclsRptCFReconWorkingAcc.gf_ProcessNonCashRpt(New MelbeTor.Rpt_Container, sGroupCode, cboGroup, sEntityCode, cboEntity, _
                                                            sOptionType, sPeriodCode, chkRemoveZero, chkShowDetail, sReportTitle, Text)

            Else
                pclsRptCFReconWorkingAcc.gf_ProcessReport(New MelbeTor.Rpt_Container, sGroupCode, cboGroup, sEntityCode, cboEntity, _
                                               sOptionType, sPeriodCode, chkRemoveZero, chkShowDetail, sReportType, sReportTitle, Text)
            End If
            ' Stops the progress animation and lets the UI repaint before the form closes.
            SplashFrom.LoadingCircle1.Active = False
            Cursor = Cursors.Default
            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            Cursor = Cursors.Default
            ' Unlike the success path, this checks SplashFrom for Nothing, and the form stays open
            ' after the error is handled.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

End Class
