Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports Microsoft.Office.Interop
Imports System.Data.OleDb
Imports FMergeBusiness.clsExtended

Partial Public Class W_CashFlow_Working
    Inherits System.Windows.Forms.Form

#Region " Declaration "
    Private pclsWCashFlowWorking As clsWCashFlowWorking
    Private form As Windows.Forms.FolderBrowserDialog
#End Region

    ''' <summary>
    ''' Nothing runs unless the report security check passes. Cancelling the folder dialog returns
    ''' before the form is disabled or the progress thread starts.
    ''' </summary>
    Private Sub btnCFSubGroupForexReport_Click(ByVal sender As Object) Handles btnCFSubGroupForexReport.Click
        Dim strPath As String
        Dim blnStatus As Boolean
        Dim oThread As Threading.Thread

        blnStatus = pclsWCashFlowWorking.gf_ValidateReportUserSecurities
        If blnStatus = True Then

            strPath = ""

            form.RootFolder = Environment.SpecialFolder.Desktop

            If IsDBStrNull(strPath) <> "" Then
                If IO.Directory.Exists(strPath) Then
                    form.SelectedPath = strPath
                End If
            End If

            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                strPath = form.SelectedPath
                ' The form stays disabled for the whole export, so the user cannot start a second
                ' export or change the four lookups passed to it.
                Me.Enabled = False
                Me.BringToFront()
                Me.Refresh()

                oThread = Nothing
                ' The progress indicator runs on its own thread because the export runs on the UI
                ' thread and blocks it.
                oThread = New Threading.Thread(AddressOf GlobalModule.BackgroundProcessBar)

                Me.Cursor = Cursors.WaitCursor

                oThread.Priority = Threading.ThreadPriority.Highest
                ' As a background thread, it cannot keep the process alive once the application's
                ' foreground threads have ended.
                oThread.IsBackground = True
                oThread.Start()

                Try
                    With pclsWCashFlowWorking
                        If CheckFolderExists(strPath) Then
                            blnStatus = .gf_ExportCFSubGroupForex(strPath, Me.cboGroup, Me.cboEntity, Me.cboSubCategory, Me.cboPeriod)
                            If blnStatus = False Then
                                Call gclsError.gf_ErrorHandler("ExportFail", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information, False)
                            End If
                        End If
                    End With

                    Application.DoEvents()
                    Me.BringToFront()
                    Me.Activate()
                    Threading.Thread.Sleep(1000)
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()

                Catch ex As Exception
                    Threading.Thread.ResetAbort()
                    Threading.Thread.Sleep(1000)
                    SplashFrom.LoadingCircle1.Active = False
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()
                Finally

                    ' Finally runs whether or not the export throws, so the cursor, the loading
                    ' indicator and the enabled form are always restored here. The same restore
                    ' steps in Try and Catch are repeated by this block.
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    ' Turning off LoadingCircle1 is what ends the visible progress indicator. The
                    ' thread itself is not joined here.
                    SplashFrom.LoadingCircle1.Active = False
                    Me.Enabled = True
                    Me.BringToFront()
                    Me.Refresh()

                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Ticking All ticks and locks all nine options, so none can be cleared on its own while All
    ''' stays ticked. Clearing All clears and unlocks all nine, so any earlier individual choices
    ''' are lost.
    ''' </summary>
    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        Try

            If chkAll.Checked Then
                chkIntercoCF1.Checked = True
                chkIntercoCF2.Checked = True
                chkIntercoCF3.Checked = True
                chkIntercoCF4.Checked = True
                chkIntercoCF5.Checked = True
                chkIntercoCF6.Checked = True
                chkIntercoCF7.Checked = True
                chkIntercoCF8.Checked = True
                chkIntercoCF9.Checked = True

                chkIntercoCF1.Enabled = False
                chkIntercoCF2.Enabled = False
                chkIntercoCF3.Enabled = False
                chkIntercoCF4.Enabled = False
                chkIntercoCF5.Enabled = False
                chkIntercoCF6.Enabled = False
                chkIntercoCF7.Enabled = False
                chkIntercoCF8.Enabled = False
                chkIntercoCF9.Enabled = False
            Else
                chkIntercoCF1.Checked = False
                chkIntercoCF2.Checked = False
                chkIntercoCF3.Checked = False
                chkIntercoCF4.Checked = False
                chkIntercoCF5.Checked = False
                chkIntercoCF6.Checked = False
                chkIntercoCF7.Checked = False
                chkIntercoCF8.Checked = False
                chkIntercoCF9.Checked = False

                chkIntercoCF1.Enabled = True
                chkIntercoCF2.Enabled = True
                chkIntercoCF3.Enabled = True
                chkIntercoCF4.Enabled = True
                chkIntercoCF5.Enabled = True
                chkIntercoCF6.Enabled = True
                chkIntercoCF7.Enabled = True
                chkIntercoCF8.Enabled = True
                chkIntercoCF9.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
