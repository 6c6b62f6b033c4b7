Imports FMergeBusiness

''' <summary>
''' Income statement report-selection form that Rpt_Reports_DisclosureItems builds on. A form built
''' on it supplies the load, shown, closing and process steps; this form keeps the report-type
''' options and the group/entity choice in step.
''' </summary>
Public Class Rpt_Reports_IS

#Region "Form Events"
    Public Overridable Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Public Overridable Sub Rpt_Reports_IS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Public Overridable Sub Rpt_Reports_IS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Public Overridable Sub Rpt_Reports_IS_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
    End Sub

    ''' <summary>
    ''' Entity and group exclude each other: text in one clears and locks the other.
    ''' </summary>
    Private Sub cboEntity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.TextChanged
        If cboEntity.Text > "" Then cboGroup.Text = ""
        cboGroup.Enabled = (cboEntity.Text.Trim = "")
    End Sub

    Private Sub cboGroup_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGroup.TextChanged
        If cboGroup.Text > "" Then cboEntity.Text = ""
        cboEntity.Enabled = (cboGroup.Text.Trim = "")
    End Sub
#End Region

#Region "Report Type"
    ''' <summary>
    ''' A yearly report is always a comparison, so chkCompare is forced on and locked; ProcessClick
    ''' then takes the condensed report.
    ''' </summary>
    Private Sub rdAnalysisYearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisYearly.CheckedChanged
        If rdAnalysisYearly.Checked = True Then
            lblFromPeriod.Text = "Year"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = True
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Monthly loads the monthly period list; year to date and both multiple period reports load
    ''' the default list labelled with TransactionYearType. None of them is a comparison.
    ''' </summary>
    Public Sub rdCheck_Others(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdYearToPeriod.CheckedChanged, rdYearToDate.CheckedChanged, rdAnalysisComparison.CheckedChanged, rdAnalysisComparisonYTD.CheckedChanged
        Dim rdAnalysis As RadioButton = sender
        If rdAnalysis.Checked = True Then
            If rdYearToPeriod.Checked = True Then
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "Montly")
                lblFromPeriod.Text = "Period"
            Else
                clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, "")
                lblFromPeriod.Text = clsData.TransactionYearType
            End If
            cboFromPeriod.Focus()
            rdCommonEvent()
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The quarter types load the quarter list; of them only rdAnalysisQuarterly is a comparison.
    ''' </summary>
    Private Sub rdAnalysisQuarterly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAnalysisQuarterly.CheckedChanged, rdMultipleQuarterly.CheckedChanged, rdYearToQuarter.CheckedChanged
        Dim rdAnalysis As RadioButton = sender
        If rdAnalysis.Checked = True Then
            lblFromPeriod.Text = "Quarter"
            clsExtended.gf_retrieveLookUpPeriod(cboFromPeriod, lblFromPeriod.Text)
            cboFromPeriod.Focus()
            rdCommonEvent()
            If rdAnalysis.Name = "rdAnalysisQuarterly" Then
                chkCompare.Checked = True
                chkCompare.Enabled = False
            End If
        Else
            chkCompare.Checked = False
            chkCompare.Enabled = False
        End If
    End Sub

    Private Sub rdCommonEvent()
        If cboGroup.Text.Trim = "" And cboEntity.Text.Trim = "" Then
            cboEntity.Enabled = True
            cboGroup.Enabled = True
        ElseIf cboGroup.Text <> "" Then
            cboGroup.Enabled = True
            cboEntity.Enabled = False
        Else
            cboEntity.Enabled = True
            cboGroup.Enabled = False
        End If
    End Sub
#End Region

End Class
