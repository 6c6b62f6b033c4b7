' A license-key entry form: the key is first validated and checked through clsSLPM, then decrypted
' to show its start and end dates. OK is enabled only after a key passes both checks. OK runs both
' checks again before saving the key and restarting the application, because the key text can
' change after it was validated.
Imports FMergeBusiness.clsExtended

Public Class M_SLPMReg
    Private pclsSLPM As New FMergeBusiness.clsSLPM

    Private Sub M_SLPMReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call pclsSLPM.gf_IntializeForm(txtLicenseType)

        ' The date panel stays hidden until a key passes validation.
        pnlSLPM.Visible = False
    End Sub

    Private Sub btnValidateKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidateKey.Click
        Dim lstrText As String
        Dim lstrFields() As String
        Dim ldtmEndDate As Date

        If pclsSLPM.gf_Validate(mdiMain.ErrorProvider, txtSLPMKey) Then
            If Not pclsSLPM.gf_CheckSLPMKey(txtSLPMKey) Then
                pnlSLPM.Visible = False

                btnOk.Enabled = False

                Exit Sub
            End If

            mdiMain.ErrorProvider.Clear()

            'Decrypt the key started which is start date|duration in days
            lstrText = Decrypt(txtSLPMKey.Text, "&fM$kkY@")

            ' The decrypted text is expected to hold a start date, a pipe, then a day count; text
            ' without a pipe makes the index 1 access below throw.
            lstrFields = lstrText.Split(Char.Parse("|"))

            dtpStartDate.Value = lstrFields(0)

            ' The end date is the start date plus the day count; a count of 30 gives a date 30
            ' days after the start.
            ldtmEndDate = DateAdd("d", IsDBNumberNull(lstrFields(1)), CDate(lstrFields(0)))

            dtpEndDate.Value = ldtmEndDate

            If IsDBNumberNull(lstrFields(1)) = 99999 Then
                lblEndDate.Visible = False
                dtpEndDate.Visible = False
            Else
                lblEndDate.Visible = True
                dtpEndDate.Visible = True
            End If

            pnlSLPM.Visible = True

            btnOk.Enabled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Application.Exit()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If pclsSLPM.gf_Validate(mdiMain.ErrorProvider, txtSLPMKey) Then
            If pclsSLPM.gf_CheckSLPMKey(txtSLPMKey) Then
                pclsSLPM.gf_SaveRecord(Me.txtSLPMKey, 0, Me.Name, "", "")

                Application.Restart()
            End If
        End If
    End Sub

    Private Sub txtSLPMKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSLPMKey.TextChanged
        ' Editing the key clears any earlier validation errors.
        Call mdiMain.ErrorProvider.Clear()
    End Sub
End Class
