' Registers an SLPM key for the application. On load, the current end-date, remaining-days and
' grace-date fields are hidden when ActivationSLPM is "100" or "200" or
' ActivationsSLPMChangePerpetual is set. Shown closes the form in those same cases, or when the
' user group may not view it. The Validate Key button decrypts the key, previews its new dates and
' sets blnValidateKey, and any edit of the key clears that flag. Process saves only with the flag
' set, then restarts the application.
Imports FMergeBusiness
Imports FMergeBusiness.clsError

Public Class T_SLPMReg

    Inherits DrateTix.bsFormSingle

    Private pclsSLPM As New FMergeBusiness.clsSLPM
    ''' <summary>
    ''' Becomes True only after the current key text passes btnValidateKey_Click, and is reset on
    ''' load and on every edit, so Process cannot save a key changed after validation.
    ''' </summary>
    Private blnValidateKey As Boolean = False

    Private Sub T_SLPMReg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.pclsSLPM.gf_IntializeForm(Me.txtLicenseType)
        Me.pclsSLPM.gf_IntializeForm(Me.dtpEndDate, Me.txtRemainDay, Me.dtpGraceDate)
        Me.blnValidateKey = False
        Call Me.gf_visibleControl(True)

        If clsData.ActivationSLPM = "100" Then
            Call Me.gf_visibleControl(False)
        ElseIf clsData.ActivationSLPM = "200" Then
            Call Me.gf_visibleControl(False)
        ElseIf clsData.ActivationsSLPMChangePerpetual = True Then
            Call Me.gf_visibleControl(False)
        End If
        ' The new-key preview panel stays hidden until a key validates.
        Me.pnlSLPM.Visible = False
    End Sub

    ''' <summary>
    ''' Shows or hides the current end date, remaining days and grace date as one group.
    ''' </summary>
    Private Sub gf_visibleControl(ByRef blnVisible As Boolean)
        Me.lblEndDate.Visible = blnVisible
        Me.dtpEndDate.Visible = blnVisible
        Me.lblRemainDay.Visible = blnVisible
        Me.txtRemainDay.Visible = blnVisible
        Me.lblGraceDate.Visible = blnVisible
        Me.dtpGraceDate.Visible = blnVisible
    End Sub

    Private Sub T_SLPMReg_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        If clsData.gf_ValidateAllowViewForm("SLPMActivationTool", clsData.UserGroupId, False) = False Then
            Close()
        End If

        ' These are the conditions that hid the date fields in Load; here the user gets a message
        ' and the form closes.
        If clsData.ActivationSLPM = "100" Then
            gclsError.gf_ErrorHandler("SLPMPerpetualTrial", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Me.Close()
        ElseIf clsData.ActivationSLPM = "200" Then
            gclsError.gf_ErrorHandler("SLPMPerpetualTrial", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Me.Close()
        ElseIf clsData.ActivationsSLPMChangePerpetual = True Then
            gclsError.gf_ErrorHandler("SLPMPerpetualTrial", MessageBoxButtons.OK, MessageBoxIcon.Information, False)
            Me.Close()
        End If

    End Sub

    Private Sub btnValidateKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidateKey.Click
        Dim dtmEndDate As Date
        Dim astrResult() As String
        Dim strSubKey As String

        If Me.pclsSLPM.gf_Validate(mdiMain.ErrorProvider, Me.txtSLPMKey) = True Then
            If Me.pclsSLPM.gf_CheckSLPMKey(Me.txtSLPMKey) = False Then
                ' A failed key check hides any earlier preview and drops the validated state.
                Me.pnlSLPM.Visible = False
                Me.blnValidateKey = False
            Else
                mdiMain.ErrorProvider.Clear()

                ' The decrypted text holds a start date and a day count separated by "|"; for
                ' example, a count of 30 gives an end date 30 days after the start date.
                strSubKey = clsExtended.Decrypt(Me.txtSLPMKey.Text, "<LICENSE_KEY_PASSWORD>")
                astrResult = strSubKey.Split(CChar("|"))
                Me.dtpNewStartDate.Value = CDate(astrResult(0))
                dtmEndDate = DateAdd("d", clsExtended.IsDBNumberNull(astrResult(1)), CDate(astrResult(0)))
                Me.dtpNewEndDate.Value = dtmEndDate
                ' A day count of 99999 hides the new end date instead of showing it.
                If clsExtended.IsDBNumberNull(astrResult(1)) = 99999 Then
                    Me.lblNewEndDate.Visible = False
                    Me.dtpNewEndDate.Visible = False
                Else
                    Me.lblNewEndDate.Visible = True
                    Me.dtpNewEndDate.Visible = True
                End If

                Me.pnlSLPM.Visible = True
                Me.blnValidateKey = True
            End If
        End If

    End Sub

    Private Sub tlbBsForm_ToolBarbtnClose_Click() Handles tlbBsForm.ToolBarbtnClose_Click
        Me.Close()
    End Sub

    Private Sub tlbBsForm_ToolBarbtnProcess_Click() Handles tlbBsForm.ToolBarbtnProcess_Click
        If Me.pclsSLPM.gf_ValidateProcessUserSecurities = False Then Exit Sub

        If Me.pclsSLPM.gf_Validate(mdiMain.ErrorProvider, Me.txtSLPMKey) = True Then
            ' Without a prior successful validation, the error is set on the Validate Key button
            ' instead.
            If Me.blnValidateKey = True Then

                mdiMain.ErrorProvider.Clear()

                ' The key is checked again at save time, not only at validation.
                If Me.pclsSLPM.gf_CheckSLPMKey(Me.txtSLPMKey) = True Then

                    Dim ads As DataSet
                    Dim intNumberDate As Integer
                    Dim stringServerdate As String
                    Dim stringenddate As String

                    ads = New DataSet
                    intNumberDate = 0
                    stringServerdate = ""
                    stringenddate = ""
                    Me.pclsSLPM.gf_RetrieveRecord(ads)

                    'Get data from dataset
                    With ads
                        ' If the dataset has no table or no rows, the save receives 0 and empty
                        ' date strings.
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    stringServerdate = CStr(.Rows(0).Item("ServerDate"))
                                    stringenddate = CStr(.Rows(0).Item("EndDate"))
                                    intNumberDate = CInt(.Rows(0).Item("NoDateAdd"))
                                End If
                            End With
                        End If
                    End With

                    Me.pclsSLPM.gf_SaveRecord(Me.txtSLPMKey, intNumberDate, Me.Name, stringServerdate, stringenddate)
                    ' The application restarts straight after the save, and no result of
                    ' gf_SaveRecord is checked.
                    Windows.Forms.Application.Restart()
                End If

            Else
                mdiMain.ErrorProvider.SetError(Me.btnValidateKey, clsError.resourcesError.GetString("PressValidateKeyBtn"))
            End If
        End If
    End Sub

    Private Sub txtSLPMKey_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSLPMKey.TextChanged
        ' Any edit makes the earlier validation void and clears the shown errors.
        mdiMain.ErrorProvider.Clear()
        Me.blnValidateKey = False
    End Sub
End Class
