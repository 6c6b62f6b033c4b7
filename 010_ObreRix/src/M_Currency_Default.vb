' Edits default currency settings in a grid. On save, a background thread runs
' BackgroundProcessBar while the record is saved on the UI thread. The splash's loading circle is
' then stopped and the form closes.
Imports FMergeBusiness
Imports DrateTix

Public Class M_Currency_Default

    Private pclsCurrencyDefault As New clsCurrencyDefault

    Private Sub M_Currency_Default_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pclsCurrencyDefault.gf_IntializeForm(Me.dgvCurrency)
    End Sub


    Private Sub M_Currency_Default_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        If Not clsData.gf_ValidateAllowViewForm("Currency", clsData.UserGroupId) Then
            Me.Close()
        End If
    End Sub

    Private Sub tlbBsForm_ToolBarbtnSaveNClose_Click() Handles tlbBsForm.ToolBarbtnSaveNClose_Click
        Dim thSplash As Threading.Thread
        If clsData.gf_ValidateAllowSaveForm("Currency", clsData.UserGroupId) Then
            ' If validation fails, the method returns before any thread is started.
            If Not pclsCurrencyDefault.gf_Validate(mdiMain.ErrorProvider, Me.dgvCurrency) Then Exit Sub

            thSplash = Nothing
            thSplash = New Threading.Thread(AddressOf BackgroundProcessBar)
            mdiMain.Cursor = Cursors.WaitCursor
            thSplash.Priority = Threading.ThreadPriority.Highest
            ' As a background thread, it cannot keep the process alive on its own.
            thSplash.IsBackground = True
            thSplash.Start()
            ' The save blocks the UI thread, so the separate thread runs BackgroundProcessBar
            ' meanwhile.
            pclsCurrencyDefault.gf_SaveRecord(Me.dgvCurrency, Me.Name)
            mdiMain.Cursor = Cursors.Default
            ' Pending messages are processed before the loading circle is turned off.
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False

            Me.Close()
        End If
    End Sub


    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        ' Closes without any prompt about unsaved changes.
        Me.Close()
    End Sub
End Class
