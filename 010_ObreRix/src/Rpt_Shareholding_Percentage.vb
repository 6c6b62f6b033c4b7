' A report form lets the user pick a financial period and then builds the shareholding-percentage
' report from it. On load, the lookup is set up and the user's permission to view the form is
' checked. On Process, the lookup is validated first. Only then does BackgroundProcessBar start on
' its own thread while gf_ProcessReport runs on the UI thread. Editing the lookup clears any
' validation error, and lookup binding reshapes the grid columns for whichever period kind it
' returns.
Imports FMergeBusiness
Imports MelbeTor

Public Class Rpt_Shareholding_Percentage
    Private pclsRptShareholdingPercenatge As New clsRptShareholdingPercenatge

#Region "Events"
    Private Sub ProcessClick() Handles tlbBsForm.ToolBarbtnProcess_Click
        Dim objThread As System.Threading.Thread = Nothing

        ' The thread is created before validation, but if validation fails it is never started.
        objThread = New System.Threading.Thread(AddressOf BackgroundProcessBar)

        Try
            Me.Cursor = Cursors.WaitCursor
            With pclsRptShareholdingPercenatge
                ' Validation gates both the thread and the report, and any failure is flagged
                ' through the shared ErrorProvider.
                If .gf_Validate(mdiMain.ErrorProvider, cboFromPeriod) Then
                    objThread.Priority = System.Threading.ThreadPriority.Highest
                    ' As a background thread, it cannot keep the process alive once the form and
                    ' application exit.
                    objThread.IsBackground = True
                    objThread.Start()

                    ' This call blocks the UI thread while BackgroundProcessBar runs concurrently,
                    ' and the loading circle is switched off only after it returns.
                    .gf_ProcessReport(New Rpt_Container(), cboFromPeriod)

                    SplashFrom.LoadingCircle1.Active = False
                End If
            End With
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            ' This is guarded against Nothing because SplashFrom may not be set when the exception
            ' occurs.
            If SplashFrom IsNot Nothing Then SplashFrom.LoadingCircle1.Active = False
            Me.Cursor = Cursors.Default
            gclsError.gf_ErrorHandler(ex)
        End Try
    End Sub

    Private Sub Close_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub Rpt_Shareholding_Percentage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            With pclsRptShareholdingPercenatge
                ' Initialisation runs before the permission check, so a refused user still
                ' triggers it before the form closes.
                .gf_IntializeForm(cboFromPeriod, lblFromPeriod)
            End With

            Dim blnIsAllowedToProceed As Boolean

            blnIsAllowedToProceed = clsData.gf_ValidateAllowViewForm("EntityProfile", clsData.UserGroupId, True)
            If blnIsAllowedToProceed = False Then
                Me.Close()
            End If
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex)
            Me.Close()
        End Try
    End Sub

    Private Sub cboLookUp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFromPeriod.TextChanged
        ' Any edit removes the marker that gf_Validate may have set.
        mdiMain.ErrorProvider.Clear()
    End Sub

    Private Sub cboFromPeriod_DataCompleteBinding(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles cboFromPeriod.DataCompleteBinding
        With cboFromPeriod.frmLookUpDGV.dgvLookUp
            ' ReturnValue picks the column layout, and values other than these three cases leave
            ' the grid unchanged.
            Select Case cboFromPeriod.ReturnValue
                Case "FiscalYear"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Year_Code").Visible = False
                    .Columns("FiscalYear").HeaderText = "Financial Year"
                    .Columns("FiscalYear").Width = 105
                Case "Fin_Quater_Code"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("Fin_Quater_Code").HeaderText = "Financial Quarter"
                Case "FiscalPeriod"
                    .Columns("Fin_Period_Code").Visible = False
                    .Columns("RowNo").Visible = False
                    .Columns("FiscalPeriod").HeaderText = "Financial Period"
                    .Columns("FiscalPeriod").Width = 105
            End Select
        End With
    End Sub

#End Region

End Class
