' A parameter form for an intercompany advance matrix report, driven by one helper object. On load
' the helper fills the period and category lookups, saved settings are restored, and the form
' closes if the user group may not view it. The period lookup's column layout follows the helper's
' year type. Process validates both selections, shows a loading indicator on a background thread,
' and runs the report into a new container. On close, settings are saved if the checkbox is
' ticked.
#Region " Imports Directives "
Imports DrateTix
Imports System.Threading
Imports RalviRel
Imports MelbeTor
imports FMergeBusiness
#End Region

Public Class Rpt_AdvInterco_Matrix
    
#Region " Variables "
    ''' <summary>
    ''' One helper instance is shared by every handler, so the year type it sets during
    ''' initialization is what the period lookup handler reads later.
    ''' </summary>
    Private pclsRptAdvIntercoMatrix As New clsRptAdvIntercoMatrix
    Dim objErrorProvider As New ErrorProvider
#End Region

    ''' <summary>
    ''' Any error while saving is caught and ignored, so the close still goes ahead.
    ''' </summary>
    Private Sub Rpt_Interco_Matrix_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If chkSaveUponClosing.Checked Then
                clsRptFormSetting.gs_Save_Rpt_AdvInterco_Matrix(Me.Name, cboType)
                clsRptFormSetting.gf_SaveDataSet()

            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Rpt_AdvInterco_Matrix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '---------------------------------------------------------------------------------------------------------------------------------------
        '----- Load the Initial Form data
        '---------------------------------------------------------------------------------------------------------------------------------------
        pclsRptAdvIntercoMatrix.gf_IntializeForm(cboFromPeriod, lblFromPeriod, cboType)

        clsRptFormSetting.gf_initializeCheckBox(chkSaveUponClosing)
        ' Runs after the lookups and checkbox are set up, so restored values have populated
        ' controls to land on.
        clsRptFormSetting.FormLoad_PreviousFormSetting(Me, Me.Name, False)

        ' "AdvInterCoRpt" is checked against the current user group; on denial the form closes
        ' from within Load.
        If Not clsData.gf_ValidateAllowViewForm("AdvInterCoRpt", clsData.UserGroupId, True) Then
            Me.Close()
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' "Year" hides both code columns, "Quarter" hides only the period code, and any other value is
    ''' treated as period mode and hides RowNo; each named column must exist in that mode's bound
    ''' data.
    ''' </summary>
    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        Dim dgv As DataGridView = cboFromPeriod.frmLookUpDGV.dgvLookUp
        If pclsRptAdvIntercoMatrix.pgTransactionYearType = "Year" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Year_Code").Visible = False
            dgv.Columns("FiscalYear").HeaderText = "Financial Year"
            dgv.Columns("FiscalYear").Width = 105
        ElseIf pclsRptAdvIntercoMatrix.pgTransactionYearType = "Quarter" Then
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
        Else
            dgv.Columns("Fin_Period_Code").Visible = False
            dgv.Columns("RowNo").Visible = False
            dgv.Columns("FiscalPeriod").HeaderText = "Financial Period"
            dgv.Columns("FiscalPeriod").Width = 105
        End If
        dgv = Nothing
    End Sub

    Private Sub cboType_DataCompleteBinding(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboType.DataCompleteBinding
        Dim dgv As DataGridView = cboType.frmLookUpDGV.dgvLookUp
        dgv.Columns("Fin_AdvInterco_Code").Visible = False
        dgv.Columns("Fin_Interco_Description").HeaderText = "Category"
        dgv.Columns("Fin_Interco_Description").Width = 105
        dgv = Nothing
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Close()
    End Sub

    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim Splash As System.Threading.Thread = Nothing
            ' The thread is created on every click but started only when validation passes.
            Splash = New System.Threading.Thread(AddressOf BackgroundProcessBar)

            With pclsRptAdvIntercoMatrix
                If .gf_Validate(objErrorProvider, cboFromPeriod, cboType) Then
                    'Show the Loading Form while the report is processed
                    Splash.Priority = System.Threading.ThreadPriority.Highest
                    Splash.IsBackground = True
                    Splash.Start()

                    .gf_ProcessReport(objErrorProvider, New Rpt_Container, cboFromPeriod, cboType)
                    SplashFrom.LoadingCircle1.Active = False
                End If

            End With

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The null check covers errors raised before the loading form exists.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

End Class
