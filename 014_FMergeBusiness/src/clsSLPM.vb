' Manages a subscription/lease license. It derives a license code from the activation key and
' keeps the stored license type in M_SystemSetting in step with it. It also sorts the current
' lease in Trx_SLPM into numbered outcomes for the caller. gf_IntializeForm(ByRef String) sets
' gActivationSLPM, which the Integer overload of gf_RetrieveRecord and the TextBox overload read,
' so it runs first. The DataSet overload of gf_RetrieveRecord is the shared read of the lease row
' (server date, end date, NoDateAdd) used by both the checking and the display paths. A renewal
' key goes through gf_Validate, then gf_CheckSLPMKey, then gf_SaveRecord, which replaces the lease
' row and logs the key in Trx_SLPM_History so the same key is refused later.
Option Strict Off
Option Explicit On

Imports FMergeBusiness.clsExtended
Imports System.Data.SqlClient

Public Class clsSLPM
    Inherits clsData
    ''' <summary>
    ''' Login helper whose gf_LoadSecurity fills myLicenseStructure, the source of the product ID,
    ''' activation key and trial flag read at initialisation.
    ''' </summary>
    Public pclsLogin As New clsLogin

    Public Overrides Function gf_DeleteRecord() As Boolean

    End Function

    Public Overrides Function gf_IntializeForm() As Boolean

    End Function

    Public Overrides Function gf_RetrieveRecord() As DataSet

    End Function

    Public Overrides Function gf_SaveRecord() As Boolean

    End Function

    Public Overrides Function gf_Validate() As Boolean

    End Function

    ''' <summary>
    ''' Sets the process-wide license code from the loaded license and reconciles it with
    ''' M_SystemSetting; the trial flag is also handed back through the ByRef parameter. This must
    ''' run before gf_RetrieveRecord(Integer) and the license-type display, which both read
    ''' gActivationSLPM.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef gActivationTrial As String) As Boolean
        Dim sSQL As String
        Dim dsProduct As New DataSet
        Dim DTProduct As DataTable
        Dim sConvertActivationKeyToSQL As String
        Dim sActivationKey As String
        Dim sLicenseType As String = ""

        pclsLogin.gf_LoadSecurity("")
        gActivationKey = pclsLogin.myLicenseStructure.ProductID
        gActivationKey13Digit = pclsLogin.myLicenseStructure.ActivationKey
        ActivationKey13Digit = pclsLogin.myLicenseStructure.ActivationKey
        ' The trial flag is kept as text; with Option Strict Off the If below converts that text
        ' back to a Boolean.
        globalModule.gActivationTrial = CStr(pclsLogin.myLicenseStructure.TrialVersion)
        ActivationTrial = CStr(pclsLogin.myLicenseStructure.TrialVersion)
        gActivationTrial = CStr(pclsLogin.myLicenseStructure.TrialVersion)
        If ActivationTrial Then
            gActivationSLPM = "100"
            ActivationSLPM = "100"
        Else
            sActivationKey = ActivationKey13Digit
            ' Takes the four characters starting at index 8, the ninth to twelfth. Substring
            ' throws if the key is shorter than 12 characters, and this method has no handler.
            sConvertActivationKeyToSQL = sActivationKey.Substring(8, 4)

            ' These are string comparisons, which for four-digit text order like the numbers:
            ' "2999" gives "200", "3000" to "4999" give "300", and "5000" upward gives "400". The
            ' three ranges split every possible string, so exactly one branch sets the code.
            If sConvertActivationKeyToSQL < "3000" Then
                gActivationSLPM = "200"
                ActivationSLPM = "200"
            End If
            If sConvertActivationKeyToSQL >= "3000" And sConvertActivationKeyToSQL < "5000" Then
                gActivationSLPM = "300"
                ActivationSLPM = "300"
            End If
            If sConvertActivationKeyToSQL >= "5000" Then
                gActivationSLPM = "400"
                ActivationSLPM = "400"
            End If
        End If
        ' Reads the stored license code; if the table has no row, sLicenseType stays empty,
        ' differs from the new code, and forces the update below.
        sSQL = "SELECT LicenseType FROM M_SystemSetting WITH (NOLOCK)"
        dsProduct = clsConnection.gf_ExecuteDataset(sSQL)

        With dsProduct
            If .Tables.Count > 0 Then
                DTProduct = dsProduct.Tables(0)
                If DTProduct.Rows.Count > 0 Then
                    sLicenseType = CStr(DTProduct.Rows(0).Item("LicenseType"))
                End If
                DTProduct = Nothing
            End If
        End With

        ' A change of license code also resets SLPMChangePerpetual to 0, so an earlier switch to
        ' perpetual does not carry over to the new license.
        If sLicenseType <> ActivationSLPM Then
            'update the changed license
            sSQL = "UPDATE M_SystemSetting SET " _
                & "    LicenseType = '" & ActivationSLPM & "', " _
                & "SLPMChangePerpetual = 0"
            clsConnection.gf_ExecuteDataset(sSQL)
            'remove all unused SLPM key so that user cannot use "witdraw" license to create new key that is under different license
            sLicenseType = ActivationSLPM
            sSQL = "DELETE FROM Trx_SLPM"
            clsConnection.gf_ExecuteDataset(sSQL)
        End If

    End Function

    ''' <summary>
    ''' Checks the lease at startup and returns a code: 1 when gActivationSLPM is 200, 2 when
    ''' SLPMChangePerpetual is set, 3 when Trx_SLPM has no row, 4 when the lease end date has not
    ''' passed, and 5, 6 or 7 from the grace-period overload once it has. The ByRef parameter is
    ''' neither read nor set. If anything throws, the Catch leaves the default result of 0.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef gServer_Standalone As Integer) As Integer
        Try
            Dim sSQL As String
            Dim sServerDate As String
            Dim sDBEndDate As String
            Dim iRemainDay As Integer
            Dim iDefaultGracePeriod As Integer
            Dim iGracePeriodRemainDay As Integer
            Dim iRemainDayPrompt As Integer
            Dim dsSLPM As New DataSet
            Dim bSLPMChangePerpetual As Boolean

            sServerDate = ""
            sDBEndDate = ""
            iRemainDay = 0
            iDefaultGracePeriod = 0
            iRemainDayPrompt = 0
            iGracePeriodRemainDay = 0

            dsSLPM = New DataSet
            bSLPMChangePerpetual = False

            'activation = 200 mean single-user. do not check validity.
            If gActivationSLPM = 200 Then
                gf_RetrieveRecord = 1
                Exit Function
            End If

            'bring out defaultgraceperiod in M_systemsetting
            sSQL = "SELECT SLPMChangePerpetual, " _
                & "DefaultGracePeriod, SLPMRemainDayPrompt FROM M_SystemSetting WITH (NOLOCK)"
            dsSLPM = clsConnection.gf_ExecuteDataset(sSQL)

            With dsSLPM
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        If .Rows.Count > 0 Then
                            ' With Option Strict Off the column value converts implicitly to
                            ' Boolean. A missing settings row leaves the flag False and both the
                            ' grace period and the prompt threshold at 0.
                            bSLPMChangePerpetual = .Rows(0).Item("SLPMChangePerpetual")
                            iDefaultGracePeriod = CInt(.Rows(0).Item("DefaultGracePeriod"))
                            iRemainDayPrompt = CInt(.Rows(0).Item("SLPMRemainDayPrompt"))
                        End If
                    End With
                End If
            End With
            ' Stored in both globals before any early exit, so the license-type display sees the
            ' same perpetual flag this check used.
            gActivationSLPMChangePerpetual = bSLPMChangePerpetual
            ActivationsSLPMChangePerpetual = bSLPMChangePerpetual
            ' The perpetual flag is tested before the lease row is read, so a perpetual install
            ' returns 2 even when Trx_SLPM still holds an old lease.
            If bSLPMChangePerpetual Then
                'change to perpetual license.
                gf_RetrieveRecord = 2
                Exit Function
            End If

            ' Reuses dsSLPM; the DataSet overload replaces it with the lease row, which is safe
            ' because the settings values are already copied into locals.
            gf_RetrieveRecord(dsSLPM)
            With dsSLPM
                If .Tables.Count > 0 Then
                    With .Tables(0)
                        ' no lease
                        If .Rows.Count = 0 Then
                            ' Code 3 also covers a lease table emptied by initialisation after the
                            ' license code changed.
                            gf_RetrieveRecord = 3
                            Exit Function
                        End If

                        ' Both dates arrive as SQL style-106 text (day, abbreviated month,
                        ' four-digit year), which CDate parses below; NoDateAdd is the stored
                        ' count of extra days.
                        sServerDate = CStr(.Rows(0).Item("ServerDate"))
                        sDBEndDate = CStr(.Rows(0).Item("EndDate"))
                        iRemainDay = CInt(.Rows(0).Item("NoDateAdd"))
                    End With
                End If
            End With

            ' A NoDateAdd of 0 goes straight to the grace-period check, whatever the end date.
            If iRemainDay <> 0 Then
                ' Whole days from the server date to the stored end date; 0 means the lease ends
                ' today and a negative value means it has ended.
                iGracePeriodRemainDay = DateDiff("d", CDate(sServerDate), CDate(sDBEndDate))
                ' While the lease is still running, each of the three branches below compares
                ' NoDateAdd with the days left and returns 4.
                If iGracePeriodRemainDay > -1 Then
                    Dim sMessage As String = ""
                    ' A NoDateAdd larger than the days left is cut down to the days left. Example:
                    ' 10 days left and NoDateAdd 15 stores 10.
                    If iRemainDay > iGracePeriodRemainDay Then
                        'over than grace period
                        If iGracePeriodRemainDay > -1 Then
                            sSQL = "UPDATE Trx_SLPM SET NoDateAdd = '" & iGracePeriodRemainDay & "'"
                            clsConnection.gf_ExecuteDataset(sSQL)

                            ' The reminder shows only once the days left drop to
                            ' SLPMRemainDayPrompt or below; with 0 days left the expires-today
                            ' wording is used instead.
                            If iRemainDayPrompt >= iGracePeriodRemainDay Then
                                If iGracePeriodRemainDay <> 0 Then
                                    sMessage = "Your subscription/lease period ends in " & iGracePeriodRemainDay & " day(s). Its expired date is on " & sDBEndDate & "." _
                                          & vbCrLf & " " _
                                          & vbCrLf & "If you have received renewal license key, please go to Housekeeping > System Tools > Subscription/Lease License Renewal Tool to enter renewal license key. " _
                                          & "If you have not received renewal license key, please contact our customer support."
                                Else
                                    sMessage = "Your subscription/lease period it expired today " & sDBEndDate & "." _
                                          & vbCrLf & " " _
                                          & vbCrLf & "If you have received renewal license key, please go to Housekeeping > System Tools > Subscription/Lease License Renewal Tool to enter renewal license key. " _
                                          & "If you have not received renewal license key, please contact our customer support."
                                End If
                                gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                            End If
                            gf_RetrieveRecord = 4
                            Exit Function
                        End If
                    End If
                    ' When NoDateAdd equals the days left nothing is written; only the reminder
                    ' may show.
                    If iRemainDay = iGracePeriodRemainDay Then
                        If iRemainDayPrompt >= iGracePeriodRemainDay Then
                            If iGracePeriodRemainDay <> 0 Then
                                sMessage = "Your subscription/lease period ends in " & iGracePeriodRemainDay & " day(s). Its expired date is on " & sDBEndDate & "." _
                                      & vbCrLf & " " _
                                      & vbCrLf & "If you have received renewal license key, please go to Housekeeping > System Tools > Subscription/Lease License Renewal Tool to enter renewal license key. " _
                                      & "If you have not received renewal license key, please contact our customer support."
                            Else
                                sMessage = "Your subscription/lease period it expired today " & sDBEndDate & "." _
                                      & vbCrLf & " " _
                                      & vbCrLf & "If you have received renewal license key, please go to Housekeeping > System Tools > Subscription/Lease License Renewal Tool to enter renewal license key. " _
                                      & "If you have not received renewal license key, please contact our customer support."
                            End If
                            gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        End If
                        gf_RetrieveRecord = 4
                        Exit Function
                    End If
                    ' A NoDateAdd smaller than the days left pulls the end date in to the server
                    ' date plus NoDateAdd. Example: 10 days left and NoDateAdd 4 moves EndDate to
                    ' four days after the server date. The invariant culture keeps the month name
                    ' in English whatever the client culture.
                    If iRemainDay < iGracePeriodRemainDay Then
                        Dim dEndDate As Date
                        dEndDate = DateAdd("d", iRemainDay, CDate(sServerDate))
                        sSQL = "UPDATE Trx_SLPM SET EndDate = '" & dEndDate.ToString("dd MMM yyyy", System.Globalization.CultureInfo.InvariantCulture) & "'"
                        clsConnection.gf_ExecuteDataset(sSQL)

                        If iRemainDayPrompt >= iGracePeriodRemainDay Then
                            If iGracePeriodRemainDay <> 0 Then
                                sMessage = "Your subscription/lease period ends in " & iGracePeriodRemainDay & " day(s). Its expired date is on " & dEndDate.ToString("dd MMM yyyy") & "." _
                                      & vbCrLf & " " _
                                      & vbCrLf & "If you have received renewal license key, please go to Housekeeping > System Tools > Subscription/Lease License Renewal Tool to enter renewal license key. " _
                                      & "If you have not received renewal license key, please contact our customer support."
                            Else
                                sMessage = "Your subscription/lease period it expired today " & dEndDate.ToString("dd MMM yyyy") & "." _
                                      & vbCrLf & " " _
                                      & vbCrLf & "If you have received renewal license key, please go to Housekeeping > System Tools > Subscription/Lease License Renewal Tool to enter renewal license key. " _
                                      & "If you have not received renewal license key, please contact our customer support."
                            End If
                            gclsError.gf_ErrorHandler(sMessage, MessageBoxButtons.OK, MessageBoxIcon.Information, True)
                        End If
                        gf_RetrieveRecord = 4
                        Exit Function
                    End If
                Else
                    ' Once the end date has passed, leftover extra days are discarded; the
                    ' grace-period overload's code 5, 6 or 7 then becomes this method's result.
                    sSQL = "UPDATE Trx_SLPM SET NoDateAdd = '0'"
                    clsConnection.gf_ExecuteDataset(sSQL)
                    gf_RetrieveRecord = gf_RetrieveRecord(iDefaultGracePeriod, sDBEndDate, sServerDate)
                End If
            Else
                gf_RetrieveRecord = gf_RetrieveRecord(iDefaultGracePeriod, sDBEndDate, sServerDate)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Loads the lease row into the caller's DataSet, replacing the reference passed in. ServerDate
    ''' comes from GETDATE(), so the expiry arithmetic uses the database clock rather than the
    ''' client's. If the query throws, the caller's DataSet is left as it was.
    ''' </summary>
    Public Overloads Function gf_RetrieveRecord(ByRef lDataSet As DataSet) As Boolean
        Try
            Dim sSQL As String
            sSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), GETDATE(), 106))) AS " _
                & "ServerDate, " _
                & "       RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) AS " _
                & "EndDate, " _
                & "NoDateAdd FROM Trx_SLPM WITH (NOLOCK)"
            lDataSet = clsConnection.gf_ExecuteDataset(sSQL)

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Handles an expired lease, where the grace window ends DefaultGracePeriod days after the end
    ''' date. Example: with a grace of 30 and a server date 20 days past the end date, 10 days
    ''' remain, so the dialog shows and returns 6 for Yes or 5 for No. Past the window it returns 7
    ''' without a dialog. The ByRef parameters are only read.
    ''' </summary>
    Private Overloads Function gf_RetrieveRecord(ByRef iDefaultGracePeriod As Integer, ByRef sDBEndDate As String, ByRef sServerDate As String) As Integer

        Dim iGracePeriodRemainDay As Integer
        Dim dCheckDate As Date
        Dim sPrompMsg As String
        Dim objResult As System.Windows.Forms.DialogResult

        Try
            iGracePeriodRemainDay = 0
            ' With DefaultGracePeriod 0 the window closes on the end date itself, so any later
            ' server date gives 7.
            dCheckDate = DateAdd("d", iDefaultGracePeriod, CDate(sDBEndDate))

            iGracePeriodRemainDay = DateDiff("d", CDate(sServerDate), dCheckDate)

            sPrompMsg = "Your subscription/lease period has expired on " & sDBEndDate & ". " _
            & vbCrLf + " " _
            & vbCrLf + "If you have received renewal license key, click " _
            & "Yes button to enter renewal license key. If you have not received renewal license key, " _
            & "please contact our customer support. " _
            & "If you have received renewal license key, click Yes button " _
            & "to enter renewal license key. If you have not received renewal license key, " _
            & "please contact our customer support. (You may also go to Housekeeping > " _
            & "System Tools > Subscription/Lease License Renewal Tool to " _
            & "enter renewal license key if it is still within grace period). " & vbCrLf + " " _
            & vbCrLf + "If you do not wish to " _
            & "renew subscription/lease, you have up to " & iDefaultGracePeriod & " days (until " _
            & dCheckDate.ToString("dd MMM yyyy") & ") " _
            & "from expiry date to perform backup of your data. " _
            & "Performing any new transaction such as but not limited to " _
            & "importing trial balance or creating/editing journal entry shall constitute your agreement to renew subscription/lease."

            ' Zero remaining days, the last day of the window, still counts as inside it.
            If iGracePeriodRemainDay > -1 Then
                objResult = MessageBox.Show(sPrompMsg, "", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
                If objResult = Windows.Forms.DialogResult.Yes Then
                    gf_RetrieveRecord = 6
                    Exit Function
                Else
                    gf_RetrieveRecord = 5
                    Exit Function
                End If

            Else
                gf_RetrieveRecord = 7
            End If
        Catch ex As Exception

        End Try

    End Function

    'this funciton is for display license type
    Public Overloads Function gf_IntializeForm(ByRef txtLicenseType As TextBox) As Boolean
        ' Starts from the license code set at initialisation. The text box keeps its old text when
        ' M_SystemParameter has no matching SLPMLicenseType row.
        Dim sLicenseType As String = ""

        Dim dsLicenseType As New DataSet


        Dim sSQL As String
        sLicenseType = gActivationSLPM

        ' Reads the flag that gf_RetrieveRecord(Integer) sets, so a perpetual switch shows the
        ' description stored under "200" only if that check has already run.
        If ActivationsSLPMChangePerpetual Then
            sLicenseType = "200"
        End If

        sSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) " & _
                "WHERE ParameterType = 'SLPMLicenseType' " & _
                "AND ParameterID = '" & sLicenseType & "'"
        dsLicenseType = clsConnection.gf_ExecuteDataset(sSQL)

        With dsLicenseType
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        txtLicenseType.Text = CStr(.Rows(0).Item("Description"))
                    End If
                End With
            End If
        End With

    End Function

    ''' <summary>
    ''' Fills the renewal screen: the end date picker from Trx_SLPM, the remaining-days box from
    ''' NoDateAdd, and the grace date as end date plus DefaultGracePeriod. Nothing is filled when
    ''' there is no lease row.
    ''' </summary>
    Public Overloads Function gf_IntializeForm(ByRef dtpEndDate As FMergeControl.FMerge_DatePicker, ByRef txtRemainDay As TextBox, ByRef dtpGraceDate As FMergeControl.FMerge_DatePicker) As Boolean
        Dim dGraceDate As Date
        Dim iGracePeriodRemainDay As Integer
        Dim sServerDate As String = ""
        Dim sDBEndDate As String = ""
        Dim iRemainDay As String = ""
        Dim dsSLPM As New DataSet
        Dim sSQL As String

        'bring out defaultgraceperiod in M_systemsetting
        sSQL = "SELECT DefaultGracePeriod FROM M_SystemSetting WITH (NOLOCK)"
        dsSLPM = clsConnection.gf_ExecuteDataset(sSQL)

        With dsSLPM
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        ' Here iGracePeriodRemainDay receives the configured grace length in days,
                        ' which is added to the end date below.
                        iGracePeriodRemainDay = CInt(.Rows(0).Item("DefaultGracePeriod"))
                    End If
                End With
            End If
        End With

        ' The settings DataSet is replaced here by the lease row.
        gf_RetrieveRecord(dsSLPM)

        With dsSLPM
            If .Tables.Count > 0 Then
                With .Tables(0)
                    If .Rows.Count > 0 Then
                        sServerDate = CStr(.Rows(0).Item("ServerDate"))
                        sDBEndDate = CStr(.Rows(0).Item("EndDate"))
                        iRemainDay = CStr(.Rows(0).Item("NoDateAdd"))
                    End If
                End With
            End If
        End With

        ' An empty end date means no lease row came back; this guard keeps CDate from being handed
        ' empty text.
        If sDBEndDate <> "" Then
            CType(dtpEndDate, DateTimePicker).Value = CDate(sDBEndDate)
            txtRemainDay.Text = clsExtended.FormatNumber(iRemainDay, False)
            dGraceDate = DateAdd("d", iGracePeriodRemainDay, CDate(sDBEndDate))
            CType(dtpGraceDate, DateTimePicker).Value = CDate(dGraceDate.ToString("dd MMM yyyy"))
        End If

    End Function

    ''' <summary>
    ''' Checks only that a key was typed; clearing the ErrorProvider first removes a marker left by
    ''' an earlier failed attempt. Checks on the key's content are in gf_CheckSLPMKey.
    ''' </summary>
    Public Overloads Function gf_Validate(ByRef ErrorProvider As System.Windows.Forms.ErrorProvider, ByRef txtSLPMKey As TextBox) As Boolean
        Try
            gf_Validate = True
            ErrorProvider.Clear()

            If txtSLPMKey.Text = "" Then
                ErrorProvider.SetError(txtSLPMKey, clsError.resourcesError.GetString("SLPMKeyBlank"))
                gf_Validate = False
                Exit Function
            End If

        Catch ex As Exception
            gf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Accepts a renewal key only if it decrypts to three '|'-separated parts whose third equals
    ''' ActivationKey13Digit, and if the exact entered text is not already in Trx_SLPM_History. Each
    ''' rejection shows a message through gclsError and returns False; a failure inside Decrypt goes
    ''' to the Catch and returns False without a message.
    ''' </summary>
    Public Function gf_CheckSLPMKey(ByRef txtSLPMKey As TextBox) As Boolean
        Try
            Dim sSLPMEncryptKey_Display As String
            Dim sSLPMEncryptKey As String
            Dim sSQL As String
            Dim sSLPME() As String
            Dim dsSLPM_History As New DataSet

            gf_CheckSLPMKey = True
            sSLPMEncryptKey_Display = txtSLPMKey.Text()
            dsSLPM_History = New DataSet

            'Decrypt SLPM key
            sSLPMEncryptKey = clsExtended.Decrypt(txtSLPMKey.Text, "<SLPM-KEY-SECRET>")
            ' Split has no limit, so a decrypted text with extra separators gives more than three
            ' parts and is rejected by the count check.
            sSLPME = sSLPMEncryptKey.Split("|"c)
            If sSLPME.Length = 3 Then
                'sSLPME(0) = SLPMKeyEndDate | sSLPME(1) = NoDateAdd | sSLPME(2) = ActivationKey13Digit
                'But ActivationKey13Digit not match then Displaye Msg "Invalid SLPM Key"
                If sSLPME(2) <> ActivationKey13Digit Then
                    gclsError.gf_ErrorHandler("InvalidSLPMKey", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                    gf_CheckSLPMKey = False
                    Exit Function
                End If

                'Check whether SLPMKey was Used
                sSLPMEncryptKey_Display = sSLPMEncryptKey_Display.Replace("'", "''")
                sSQL = "SELECT * FROM Trx_SLPM_History WITH (NOLOCK) WHERE SLPMEncryptKey = '" & sSLPMEncryptKey_Display & "'"
                dsSLPM_History = clsConnection.gf_ExecuteDataset(sSQL)
                With dsSLPM_History
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                gclsError.gf_ErrorHandler("UsedSLPMKey", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                                gf_CheckSLPMKey = False
                                Exit Function
                            End If
                        End With
                    End If
                End With
            Else
                gclsError.gf_ErrorHandler("InvalidSLPMKey", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, False)
                gf_CheckSLPMKey = False
            End If
        Catch ex As Exception
            gf_CheckSLPMKey = False
        End Try

    End Function

    ''' <summary>
    ''' Applies an accepted key: it replaces the lease row, records the key in history, may mark the
    ''' license perpetual, and for T_SLPMReg writes an audit entry. It indexes the first two
    ''' decrypted parts without checking the count, so the key must already have passed
    ''' gf_CheckSLPMKey. iRemainDay is the caller's remaining extra days, and sServerDate and
    ''' sDBEndDate are the style-106 texts from the lease row.
    ''' </summary>
    Public Overloads Function gf_SaveRecord(ByRef txtSLPMKey As TextBox, ByRef iRemainDay As Integer, ByRef sFormName As String, ByRef sServerDate As String, ByRef sDBEndDate As String) As Boolean
        Dim iDefaultGracePeriod As Integer
        Try
            Dim sSQL As String
            Dim sSLPMEncryptKey As String
            Dim sSLPME() As String
            Dim dsSLPM As DataSet
            Dim dSLPMKeyEndDate As Date
            Dim sProgramUnit As String

            sSLPMEncryptKey = clsExtended.Decrypt(txtSLPMKey.Text, "<SLPM-KEY-SECRET>")
            sSLPME = sSLPMEncryptKey.Split("|"c)
            'sSLPME(0) - SLPMKeyEndDate
            'sSLPME(1) - SLPMKeyDateAdd
            'sSLPME(2) - ActivationKey13Digit

            dsSLPM = New DataSet
            Dim iNoDateAdd As Integer
            iNoDateAdd = 0
            ' The new end date is the key's date plus its day count, the second part, taken
            ' through IsDBNumberNull before DateAdd.
            dSLPMKeyEndDate = DateAdd("d", IsDBNumberNull(sSLPME(1)), (CDate(sSLPME(0))))

            ' Trx_SLPM is cleared first so the insert below leaves a single row, which every
            ' reader in this class takes as Rows(0).
            sSQL = "DELETE FROM Trx_SLPM"
            clsConnection.gf_ExecuteDataset(sSQL)

            'insert into Trx_SLPM
            sProgramUnit = "Finproc_Trx_SLPMInsert"
            Dim p_SP_SLPMEncryptKey As New SqlParameter("@SLPMEncryptKey", SqlDbType.NVarChar, 255)
            Dim p_SP_SLPMKeyEndDate As New SqlParameter("@SLPMKeyEndDate", SqlDbType.DateTime)
            Dim p_SP_SLPMKeyDateAdd As New SqlParameter("@SLPMKeyDateAdd", SqlDbType.Int)
            Dim p_SP_NoDateAdd As New SqlParameter("@NoDateAdd", SqlDbType.Int)
            Dim p_SP_EndDate As New SqlParameter("@EndDate", SqlDbType.DateTime)

            p_SP_SLPMEncryptKey.Value = txtSLPMKey.Text()
            p_SP_SLPMKeyEndDate.Value = CDate(dSLPMKeyEndDate.ToString("dd MMM yyyy"))
            p_SP_SLPMKeyDateAdd.Value = sSLPME(1)

            ' A day count of "99999" marks a perpetual key; it is stored unchanged and triggers
            ' SLPMChangePerpetual below.
            If sSLPME(1) = "99999" Then
                iNoDateAdd = CInt(sSLPME(1))
            Else
                ' Otherwise unused extra days carry over. Example: a 30-day key with iRemainDay 5
                ' stores 35, and from the T_SLPMReg form one more day is added, giving 36.
                iNoDateAdd = CInt(sSLPME(1)) + iRemainDay
                If sFormName = "T_SLPMReg" Then
                    If iRemainDay <> 0 Then
                        iNoDateAdd += 1
                    Else
                        sSQL = "SELECT DefaultGracePeriod FROM M_SystemSetting WITH (NOLOCK)"
                        dsSLPM = clsConnection.gf_ExecuteDataset(sSQL)
                        With dsSLPM
                            If .Tables.Count > 0 Then
                                With .Tables(0)
                                    If .Rows.Count > 0 Then
                                        iDefaultGracePeriod = CInt(.Rows(0).Item("DefaultGracePeriod"))
                                    End If
                                End With
                            End If
                        End With

                        Dim iGracePeriodRemainDay As Integer = 0
                        Dim dCheckDate As Date

                        dCheckDate = DateAdd("d", iDefaultGracePeriod, CDate(sDBEndDate))
                        iGracePeriodRemainDay = DateDiff("d", CDate(sServerDate), dCheckDate)

                        ' With no carried days, the extra day is added only when the grace days
                        ' left equal the full grace period, which happens when the server date is
                        ' the end date itself. Example: a grace of 30 with the end date on the
                        ' server date gives 30, so 1 is added.
                        If iGracePeriodRemainDay = iDefaultGracePeriod Then
                            iNoDateAdd += 1
                        End If
                    End If
                End If
            End If
            p_SP_NoDateAdd.Value = iNoDateAdd
            ' The lease's EndDate starts equal to the key's end date; gf_RetrieveRecord(Integer)
            ' may later pull it in.
            p_SP_EndDate.Value = p_SP_SLPMKeyEndDate.Value
            Dim lParams As SqlParameter() = _
                {p_SP_SLPMEncryptKey, p_SP_SLPMKeyEndDate, p_SP_SLPMKeyDateAdd, p_SP_NoDateAdd, p_SP_EndDate}
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProgramUnit, lParams)
            'insert into Trx_SLPM_History
            sProgramUnit = "Finproc_Trx_SLPM_HistoryInsert"

            ' History keeps the entered key text, which gf_CheckSLPMKey searches to refuse reuse.
            Dim l1Params As SqlParameter() = _
                {p_SP_SLPMEncryptKey, p_SP_SLPMKeyEndDate, p_SP_SLPMKeyDateAdd}
            clsConnection.gf_ExecuteStoredProcedure(CommandType.StoredProcedure, sProgramUnit, l1Params)

            'If NoDateAdd = 99999, 
            'update the M_SystemSetting field SLPMChangePerpetual to 1
            If p_SP_NoDateAdd.Value = 99999 Then
                sSQL = "UPDATE M_SystemSetting SET SLPMChangePerpetual = '1'"
                dsSLPM = clsConnection.gf_ExecuteDataset(sSQL)
            End If
            If sFormName = "T_SLPMReg" Then
                Dim sProcessDate As String = ""
                Dim sValue As String = ""
                Dim sDescription As String = ""
                ' For a normal renewal the audit entry records the new end date and the day count;
                ' for a perpetual switch it records only a description.
                If p_SP_NoDateAdd.Value <> 99999 Then
                    sProcessDate = dSLPMKeyEndDate.ToString("dd MMM yyyy")
                    sValue = sSLPME(1)
                Else
                    sDescription = "Change to perpetual license"
                End If
                ' A failed audit insert returns False; other failures are caught with no further
                ' action.
                If Not gf_AuditTrialInsert(sFormName, sProcessDate, sValue, "", "", "", "", "", "", "", "", "", "", sDescription, "Renew License", False, "") Then
                    gf_SaveRecord = False
                    Exit Function
                End If
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when gf_ValidateAllowProcessForm allows the current UserGroupId to use
    ''' "SLPMActivationTool"; an exception is reported through gclsError and gives False.
    ''' </summary>
    Public Function gf_ValidateProcessUserSecurities() As Boolean

        Try
            gf_ValidateProcessUserSecurities = True
            gf_ValidateProcessUserSecurities = gf_ValidateAllowProcessForm("SLPMActivationTool", UserGroupId)
        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, False)
            gf_ValidateProcessUserSecurities = False
        End Try

    End Function

End Class
