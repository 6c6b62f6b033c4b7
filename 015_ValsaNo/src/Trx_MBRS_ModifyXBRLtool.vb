' Lets the user pick an XML file and hands it to clsTrxMBRSModifyXBRLtool, which validates the
' path and then updates the file while reporting on ProgressBar. While that runs, the form is
' disabled, a wait cursor shows, and a background thread runs BackgroundProcessBar. The Finally
' block re-enables the form on every path. A separate date-tools region computes day differences,
' added dates and end dates from the date pickers. It also builds a key string and passes it
' through the helper's Encrypt and Decrypt.
Imports RalviRel
Imports FMergeControl
Imports MelbeTor
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.PowerPacks
Imports FMergeBusiness

Public Class Trx_MBRS_ModifyXBRLtool
    Private pclsTrxMBRSModifyXBRLtool As New clsTrxMBRSModifyXBRLtool
    '--------------------------------------------------------------------------------------------------'
    Private objError As New System.Windows.Forms.ErrorProvider
    ''' <summary>
    ''' Reset to Unchange at the end of Load and set to Yes by any edit of the path box.
    ''' </summary>
    Private mblnDirty = clsData.Modified.Unchange
    '--------------------------------------------------------------------------------------------------'


    Private Sub Trx_MBRS_ModifyXBRLtool_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '--------------------------------------------------------------------------------------------------'
        Me.tabInfomation.TabPages.Remove(tabpSummary)
        '--------------------------------------------------------------------------------------------------'
        Me.txtDefaultLoc.Text = ""
        '--------------------------------------------------------------------------------------------------'
        Me.lblLocation.Text = "Import location"
        Me.ProgressBar.Visible = True
        '--------------------------------------------------------------------------------------------------'
        mblnDirty = clsData.Modified.Unchange
    End Sub
    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub
    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click

        '--------------------------------------------------------------------------------------------------'
        ' Disable form in processing
        Me.Enabled = False
        Me.BringToFront()
        Me.Refresh()
        '--------------------------------------------------------------------------------------------------'
        ' Declare variable
        '--------------------------------------------------------------------------------------------------'
        Dim thdLoading As System.Threading.Thread = Nothing
        ' IsBackground lets the process exit even if this thread is still running. Highest
        ' priority helps it get time while the UI thread is busy with the update.
        thdLoading = New System.Threading.Thread(AddressOf BackgroundProcessBar)
        Me.Cursor = Cursors.WaitCursor
        thdLoading.Priority = Threading.ThreadPriority.Highest
        thdLoading.IsBackground = True
        thdLoading.Start()
        '--------------------------------------------------------------------------------------------------'

        Try
            ' The update runs only if validation passes. Both outcomes of the update reset the
            ' progress bar to 0.
            With pclsTrxMBRSModifyXBRLtool
                '--------------------------------------------------------------------------------------------------'
                ' 1. Validate form content (data type)
                If .gf_Validate(objError, txtDefaultLoc) = True Then
                    '--------------------------------------------------------------------------------------------------'
                    ' 2. Process
                    If .gf_UpdateMBRSXBRLFile(txtDefaultLoc, objError, ProgressBar, Me.Name) = True Then
                        '--------------------------------------------------------------------------------------------------'
                        ' 3. Refresh control
                        ProgressBar.Value = 0
                    Else
                        ProgressBar.Value = 0
                    End If
                End If '----------Validate
            End With
            '--------------------------------------------------------------------------------------------------'
            Application.DoEvents()
            Me.BringToFront()
            Activate()
            ' This blocks the UI thread for one second before the form is re-enabled.
            Threading.Thread.Sleep(1000)
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        Catch ex As Exception
            ' If this thread has an abort pending, ResetAbort cancels it so the cleanup below can
            ' run before the error is reported.
            If (System.Threading.Thread.CurrentThread.ThreadState And System.Threading.ThreadState.AbortRequested) <> 0 Then
                System.Threading.Thread.ResetAbort()
            End If
            '--------------------------------------------------------------------------------------------------'
            Threading.Thread.Sleep(1000)
            ' Turns off the loading circle on SplashFrom before the error is shown.
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
            gclsError.gf_ErrorHandler(ex)
            Return
        Finally
            ' Finally also runs after the Return in Catch, so the cursor, loading circle and
            ' enabled state are restored on success and failure alike.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            SplashFrom.LoadingCircle1.Active = False
            Me.Enabled = True
            Me.BringToFront()
            Me.Refresh()
        End Try


    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With OpenFileDialog
            ' The dialog opens in the Export folder under the application's startup path.
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            .InitialDirectory = Application.StartupPath & "\Export"
            .Filter = "XML Files|*.xml"
            .DefaultExt = "xml"
            .FilterIndex = 1
            .RestoreDirectory = True
        End With

        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.txtDefaultLoc.Text = OpenFileDialog.FileName
            '--------------------------------------------------------------------------------------------------'

        End If
    End Sub
    ''' <summary>
    ''' Load clears this box and then sets the flag back to Unchange, so a text change during load
    ''' does not leave the form marked modified.
    ''' </summary>
    Private Sub txtDefaultLoc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDefaultLoc.TextChanged
        mblnDirty = clsData.Modified.Yes
    End Sub
#Region "Date Tools Method and Processing"
    Private Sub btnDateDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDateDiff.Click
        ' The "d" interval gives whole days, so the week arguments do not change the result. From
        ' 1 Jan 2024 to 10 Jan 2024 gives 9, and a To date before From gives a negative count.
        txtDateDiff.Text = DateDiff("d", dtpFrom.Value, dtpTo.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
    End Sub

    Private Sub btnDateAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDateAdd.Click
        ' Adds the day count to the From date. From 1 Jan 2024 with 9 shows "10 Jan 2024".
        If IsDBStrNull(txtDateDiff.Text) <> "" Then
            Dim dtmTempAdd As Date = DateAdd("d", IsDBNumberNull(txtDateDiff.Text), dtpFrom.Value)
            txtDateAdd.Text = dtmTempAdd.ToString("dd MMM yyyy")
        End If
    End Sub

    Private Sub btnGenerateOne_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateOne.Click
        If IsDBStrNull(txtDateDiff.Text) <> "" Then
            ' Joins the From date, the day count and clsData.ActivationKey13Digit with "|", then
            ' strips every space. From 1 Jan 2024 with 9 starts "01Jan2024|9|".
            Dim strNewKey As String = dtpFrom.Value.ToString("dd MMM yyyy") & "|" & txtDateDiff.Text & "|" & clsData.ActivationKey13Digit
            strNewKey = strNewKey.Replace(" ", "")
            txtKey.Text = strNewKey
        Else
            txtKey.Text = ""
        End If
    End Sub

    Private Sub btnGenerateTwo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerateTwo.Click
        If IsDBStrNull(txtKey.Text) <> "" Then

            ' Encrypt and Decrypt below are both called with the same fixed key string.
            Dim strEncrypt As String = pclsTrxMBRSModifyXBRLtool.Encrypt(txtKey.Text, "CHANGEME")
            txtEncryptKey.Text = strEncrypt
        Else
            txtEncryptKey.Text = ""
        End If
    End Sub

    Private Sub btnDecrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDecrypt.Click
        If IsDBStrNull(txtInput.Text) <> "" Then
            Dim strDecrypt As String = pclsTrxMBRSModifyXBRLtool.Decrypt(txtInput.Text, "CHANGEME")
            txtOutput.Text = strDecrypt
        Else
            txtOutput.Text = ""
        End If
    End Sub

    Private Sub btnGetEndDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetEndDate.Click
        ' Runs only when both the month interval and the renewal day are filled in.
        If IsDBStrNull(txtMonthInterval.Text) <> "" Then
            If IsDBStrNull(txtRenewDate.Text) <> "" Then
                Dim dtmTempAdd As Date = DateAdd("m", IsDBNumberNull(txtMonthInterval.Text), dtpFrom.Value)
                Dim strDate As String = txtRenewDate.Text
                ' Pads a one-digit day, so "5" becomes "05" to match the "dd" layout.
                If strDate.Length = 1 Then strDate = "0" & strDate
                Dim intDaysofInterval As Integer = Date.DaysInMonth(dtmTempAdd.Year, dtmTempAdd.Month)
                ' Substring(3, 8) takes "Feb 2024" from "15 Feb 2024". This relies on the text
                ' being a two-digit day, a space, a three-letter month, a space and a four-digit
                ' year.
                Dim strTemp As String = dtmTempAdd.ToString("dd MMM yyyy")
                Dim strTempDate As String

                ' A renewal day past the month's end is clamped to its last day. From 15 Jan 2024,
                ' one month gives 15 Feb 2024. February 2024 has 29 days, so day 31 becomes "29
                ' Feb 2024" and the end date is 28 Feb 2024.
                If CDbl(txtRenewDate.Text) > intDaysofInterval Then
                    strTempDate = intDaysofInterval & " " & strTemp.Substring(3, 8)
                Else
                    strTempDate = strDate & " " & strTemp.Substring(3, 8)
                End If
                Dim dtmTempEndDate As Date
                '------------------------------------------------------------------------
                dtmTempEndDate = CDate(strTempDate)
                ' The end date is the day before the renewal day. With day 5 in the same case, the
                ' result is 4 Feb 2024.
                dtmTempEndDate = DateAdd("d", -1, dtmTempEndDate)
                ' Formatting and reparsing drops any time-of-day part before the date is set on
                ' the picker.
                dtpTo.Value = CDate(dtmTempEndDate.ToString("dd MMM yyyy"))
            End If
        End If
    End Sub
#End Region
End Class
