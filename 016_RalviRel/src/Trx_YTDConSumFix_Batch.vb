' A batch form lists year-to-date consolidation rows in dgvDetails, loaded by
' clsYTDConSumFixBatch, and processes them. Rows are processed all at once through Fix All, or one
' at a time by clicking a row's Fix cell. For each row, ps_ProcessPerRow checks the year lock,
' saves the row, writes an audit record, and shows the outcome in the Status and Progress cells.
' During long actions a splash form runs on its own thread while the form is disabled. Every
' action first checks the user group's permission for the form.
Imports FMergeBusiness

Public Class Trx_YTDConSumFix_Batch

  ' Declare Class 
#Region "Class Variable Declaration"

  ''' <summary>
  ''' The single helper instance behind grid setup and per-row saving for every handler here.
  ''' </summary>
  Private pclsYTDConSumFixBatch As New clsYTDConSumFixBatch

#End Region

#Region "Form Related Even"

  Private Sub Trx_YTDConSumFix_Batch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.tabInfomation.TabPages.Remove(tabpSummary)

    ' Fix All starts disabled. Only the Process handler passes btnFixAll to the helper.
    pclsYTDConSumFixBatch.gf_IntializeForm(Me.dgvDetails)

    Me.dgvDetails.Enabled = True

    Me.btnFixAll.Enabled = False

    ' Permission is checked after setup; a user without view rights sees the form close straight
    ' away.
    If Not clsData.gf_ValidateAllowViewForm("YTDConSumFixTool", clsData.UserGroupId, False) Then Me.Close()

  End Sub

  Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
    Me.Close()
  End Sub

  Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

    If Not clsData.gf_ValidateAllowProcessForm("YTDConSumFixTool", clsData.UserGroupId) Then Exit Sub

    ' Disabling the form blocks input while work runs. The splash shows on a separate background
    ' thread so it cannot keep the application alive after exit.
    Me.Enabled = False

    Me.BringToFront()

    Me.Refresh()

    Dim thdBackgroundProcessBar As System.Threading.Thread = Nothing

    thdBackgroundProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)

    Me.Cursor = Cursors.WaitCursor

    thdBackgroundProcessBar.Priority = Threading.ThreadPriority.Highest
    thdBackgroundProcessBar.IsBackground = True
    thdBackgroundProcessBar.Start()

    Try
      ' Reloads the grid and hands over the Fix All button.
      pclsYTDConSumFixBatch.gf_IntializeForm(Me.dgvDetails, Me.btnFixAll)

      Application.DoEvents()

      Me.BringToFront()
      Me.Activate()

      ' Holds the UI thread for one second before re-enabling; no messages are pumped during the
      ' pause.
      System.Threading.Thread.Sleep(1000)

      Me.Enabled = True

      Me.BringToFront()
      Me.Refresh()

    Catch ex As Exception
      ' ThreadState is a flag set, so a bitwise test is used. ResetAbort cancels a pending abort
      ' so it is not raised again when the handler ends.
      If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
        System.Threading.Thread.ResetAbort()
      End If

      System.Threading.Thread.Sleep(1000)

      SplashFrom.LoadingCircle1.Active = False

      Me.Enabled = True

      Me.BringToFront()
      Me.Refresh()
      ' The error is reported only after the form has been made usable again.
      gclsError.gf_ErrorHandler(ex)

    Finally
      Me.Cursor = Cursors.Default
      Application.DoEvents()
      ' The cleanup is repeated in Finally so the form ends enabled on both the success path and
      ' the failure path.
      SplashFrom.LoadingCircle1.Active = False

      Me.Enabled = True
      Me.BringToFront()
      Me.Refresh()
    End Try


  End Sub

#End Region

#Region "DataGridView Even"

  Private Sub btnFixAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFixAll.Click

    If Not clsData.gf_ValidateAllowProcessForm("YTDConSumFixTool", clsData.UserGroupId) Then Exit Sub

    With Me.dgvDetails
      ' An empty grid exits before the form is disabled.
      If .Rows.Count <= 0 Then Exit Sub

      Me.Enabled = False

      Me.BringToFront()

      Me.Refresh()

      Dim thdBackgroundProcessBar As System.Threading.Thread = Nothing

      thdBackgroundProcessBar = New System.Threading.Thread(AddressOf BackgroundProcessBar)

      Me.Cursor = Cursors.WaitCursor

      thdBackgroundProcessBar.Priority = Threading.ThreadPriority.Highest
      thdBackgroundProcessBar.IsBackground = True
      thdBackgroundProcessBar.Start()

      Try

        ' The first pass clears every row, so results from an earlier run do not mix with this
        ' one.
        For ListRowIndex As Integer = 0 To .Rows.Count - 1
          .Rows(ListRowIndex).Cells("Status").Value = ""
          .Rows(ListRowIndex).Cells("Progress").Value = 0
          .Rows(ListRowIndex).Cells("Status").Style.BackColor = Color.White
        Next

        ' The first visible row is remembered. The loop scrolls to each row, and the remembered
        ' position is restored afterwards, again in Finally.
        Me.dgvDetails.Get_UserChoose_first_VerticalScrollRowIndex_Display()

        ' Rows run one after another on the UI thread. A failed row only marks its Status cell,
        ' and the loop continues.
        For ListRowIndex As Integer = 0 To .Rows.Count - 1
          .AutoChanged_VerticalScrollRowIndex_Display_ByLoop(ListRowIndex)
          ps_ProcessPerRow(ListRowIndex)
        Next

        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

        System.Threading.Thread.Sleep(1000)

        Me.Enabled = True

        Me.BringToFront()
        Me.Refresh()

      Catch exp As Threading.ThreadAbortException
        System.Threading.Thread.ResetAbort()

        System.Threading.Thread.Sleep(1000)

        SplashFrom.LoadingCircle1.Active = False

        Me.Enabled = True

        Me.BringToFront()
        Me.Refresh()

      Finally
        .SetBack_UserChoose_first_VerticalScrollRowIndex_Display()

        Me.Cursor = Cursors.Default
        Application.DoEvents()
        SplashFrom.LoadingCircle1.Active = False

        Me.Enabled = True
        Me.BringToFront()
        Me.Refresh()
      End Try

    End With

  End Sub

  ''' <summary>
  ''' Each step either fails the row or leaves Status as "Processing...". That text is the success
  ''' test at the end. Callers reset Progress to 0 first.
  ''' </summary>
  Private Sub ps_ProcessPerRow(ByRef iRowIndex As Integer)

    Dim strMessage As String = ""

    Dim bPass As Boolean = True

    Dim strSubgroupCode As String = ""
    Dim strEntityCode As String = ""
    Dim strCOA_Code As String = ""
    Dim strLevel4 As String = ""
    Dim strFiscalYear As String = ""

    Dim strSysAmt As String = ""
    Dim strRecomputeAmt As String = ""
    Dim strVarianceAmt As String = ""

    With Me.dgvDetails
      strMessage = ""

      bPass = True

      ' The lock is checked against the row's Fin_Period_Code. Its message becomes the row status.
      If Not clsData.gf_ValidateOtherGroupFileYearLock(clsData.GroupId, .Rows(iRowIndex).Cells("Fin_Period_Code").Value, strMessage) Then
        bPass = False
        .Rows(iRowIndex).Cells("Progress").Value = 0
        .Rows(iRowIndex).Cells("Status").Value = strMessage
        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        System.Windows.Forms.Application.DoEvents()
      End If


      If bPass = True Then

        .Rows(iRowIndex).Cells("Status").Value = "Processing..."
        ' From the reset value of 0 this gives 25, the only partial progress shown.
        .Rows(iRowIndex).Cells("Progress").Value += 25
        System.Windows.Forms.Application.DoEvents()

        ' A failed save ends the row early, and no audit record is written.
        If Not pclsYTDConSumFixBatch.gf_SaveRecord(Me.dgvDetails, iRowIndex) Then
          .Rows(iRowIndex).Cells("Progress").Value = 0
          .Rows(iRowIndex).Cells("Status").Value = "Process failed."
          .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
          Exit Sub
        End If

        strSubgroupCode = .Rows(iRowIndex).Cells("SubGroupCode").Value
        strEntityCode = .Rows(iRowIndex).Cells("EntityCode").Value
        strCOA_Code = .Rows(iRowIndex).Cells("COA_Code").Value
        strLevel4 = .Rows(iRowIndex).Cells("Level4").Value
        strFiscalYear = .Rows(iRowIndex).Cells("FiscalYear").Value

        strSysAmt = .Rows(iRowIndex).Cells("SysAmt").Value
        strRecomputeAmt = .Rows(iRowIndex).Cells("RecomputeAmt").Value
        strVarianceAmt = .Rows(iRowIndex).Cells("Variance").Value

        ' The audit row logs the system, recomputed and variance amounts under the form's name
        ' with action "Process".
        If Not clsExtended.gf_AuditTrialInsert(Me.Name, strSysAmt, strRecomputeAmt, strVarianceAmt, strCOA_Code, strLevel4, "", strSubgroupCode.Trim(), strEntityCode.Trim(), "", "", strFiscalYear, "", "", "Process", False, "") Then
          .Rows(iRowIndex).Cells("Status").Value = "Process failed."
          .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        End If

        ' Example: save succeeds but the audit insert fails. Status now reads "Process failed.",
        ' so the Else branch sets Progress back to 0.
        If .Rows(iRowIndex).Cells("Status").Value = "Processing..." Then
          .Rows(iRowIndex).Cells("Status").Value = "Completed"
          .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LimeGreen
          .Rows(iRowIndex).Cells("Progress").Value = 100
        Else
          .Rows(iRowIndex).Cells("Progress").Value = 0
          .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.LightGoldenrodYellow
        End If
      End If


    End With
  End Sub

  Private Sub dgvDetails_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDetails.CellClick

    ' A header click gives row index -1 and is ignored.
    If e.RowIndex = -1 Then Exit Sub
    If dgvDetails.SelectedCells.Count <= 0 Then Exit Sub

    If Not clsData.gf_ValidateAllowProcessForm("YTDConSumFixTool", clsData.UserGroupId) Then Exit Sub

    Dim iRowIndex As Integer

    With Me.dgvDetails

      iRowIndex = e.RowIndex

      ' Only the Fix column processes the row. It is reset first, as Fix All does.
      If e.ColumnIndex = .Columns("Fix").Index Then
        .Rows(iRowIndex).Cells("Status").Value = ""
        .Rows(iRowIndex).Cells("Progress").Value = 0
        .Rows(iRowIndex).Cells("Status").Style.BackColor = Color.White

        ps_ProcessPerRow(iRowIndex)
      End If

    End With
  End Sub

#End Region

End Class
