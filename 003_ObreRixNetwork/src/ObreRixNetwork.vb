' A Windows Forms wizard for a network upgrade, with three panels that pf_Step switches between.
' Each wizard button carries a numeric Tag that names a pf_Step case. Step 2 runs a
' previous-version check and a local SQL instance check. Step 4 validates the licence entry,
' fetching the activation key online if chosen. Step 6 attaches the database files, updates the
' user licence and runs the version update. The steps share one gclsNetworkUpgrade instance and
' the form's controls, which the helper receives as Me.
Imports System.IO

Public Class ObreRixNetwork
    ''' <summary>
    ''' Default install folder, copied into txtLocation on load and whenever chkDefault is checked.
    ''' </summary>
    Private strDefLocation = "C:\Program Files\Mimetia Technologies\ObreRix"
    ''' <summary>
    ''' Used both as the attach name and as the Initial Catalog of the second connection in
    ''' pf_Initialize; the two Local fields are file names joined to txtLocation.
    ''' </summary>
    Public strDbFilename = "Console"
    Public strDbFilenameLocal = "Console.mdf"
    Public strDblogfileLocal = "Console_log.LDF"

    ''' <summary>
    ''' One helper instance serves every step, so anything it keeps between calls lives as long as
    ''' the form.
    ''' </summary>
    Private gclsNetworkUpgrade As New clsNetworkUpgrade


    ''' <summary>
    ''' Cancelling the dialog leaves the current path unchanged.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If (FolderBrowserDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            txtLocation.Text = FolderBrowserDialog.SelectedPath
        Else
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Checking forces the default path and locks editing; unchecking re-enables editing but keeps
    ''' whatever path is already shown.
    ''' </summary>
    Private Sub chkDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDefault.CheckedChanged
        If chkDefault.Checked Then
            txtLocation.Text = strDefLocation
            txtLocation.Enabled = False
            btnBrowse.Enabled = False
        Else
            txtLocation.Enabled = True
            btnBrowse.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Every panel is hidden and reset to white before the Select, so each case shows at most one
    ''' panel. For example, a Tag of "4" reaches Case 4 through BtnClick.
    ''' </summary>
    Private Sub pf_Step(ByVal iStep As Integer)

        FMerge_CircularProgress1.Visible = True
        System.Threading.Thread.Sleep(10)
        Me.Cursor = Cursors.WaitCursor
        pnlStep1.Visible = False
        pnlStep2.Visible = False
        pnlStep3.Visible = False
        pnlStep1.BackColor = Color.White
        pnlStep2.BackColor = Color.White
        pnlStep3.BackColor = Color.White
        ' blnRes starts True; Case 2 treats False after CheckPrevousVersion as a failed check and
        ' stays on panel 1.
        Dim blnRes As Boolean = True
        Try
            Select Case iStep

                Case 1
                    'cancel
                    Me.Dispose()
                ' On success panel 2 shows with the server name built from the instance name, so
                ' an instance named X gives "(local)\X".
                Case 2
                    'Check prevous version 
                    gclsNetworkUpgrade.CheckPrevousVersion(Me, blnRes)
                    If blnRes = False Then
                        pnlStep1.Visible = True
                        pnlStep1.Dock = DockStyle.Fill
                        Exit Sub
                    End If
                    'check database location
                    If clsConnection.gf_LoadLocalSQLInstant(txtLocation.Text) Then
                        pnlStep2.Visible = True
                        pnlStep2.Dock = DockStyle.Fill
                        txtServerName.Text = "(local)\" & sSQLIntanceName
                    Else
                        pnlStep1.Visible = True
                        pnlStep1.Dock = DockStyle.Fill
                        Exit Sub
                    End If
                Case 3
                    'check the prevous version and load the default value 
                    pnlStep1.Visible = True
                    pnlStep1.Dock = DockStyle.Fill
                ' A failure re-enters pf_Step(2), which reruns both checks and normally redisplays
                ' panel 2. The nested call's Finally resets the cursor first, then the outer one
                ' repeats it.
                Case 4
                    'Validate inputs 

                    If pf_Validate() Then
                        If gclsNetworkUpgrade.LicenseKeyValidation(Me) Then
                            pnlStep3.Visible = True
                            pnlStep3.Dock = DockStyle.Fill
                        Else
                            pf_Step(2)
                        End If
                    Else
                        pf_Step(2)
                    End If
                ' Returns to panel 2 without rerunning the checks that Case 2 makes.
                Case 5
                    pnlStep2.Visible = True
                    pnlStep2.Dock = DockStyle.Fill
                ' UpdateVersion runs only after the attach and the licence update in pf_Initialize
                ' succeed; any failure leaves the user on panel 3.
                Case 6
                    'call function to initialize config info

                    If pf_Initialize Then
                        'call function to update the  Network version , move data , create SQL user account with 11 site

                        If gclsNetworkUpgrade.UpdateVersion(Me) Then
                            MsgBox("Network Upgrade Completed")
                            Me.Dispose()
                            Exit Sub
                        Else
                            pnlStep3.Visible = True
                            pnlStep3.Dock = DockStyle.Fill
                            Exit Sub
                        End If
                    Else
                        pnlStep3.Visible = True
                        pnlStep3.Dock = DockStyle.Fill
                        Exit Sub
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            Me.Cursor = Cursors.Default
            FMerge_CircularProgress1.Visible = False
        End Try


    End Sub
    ''' <summary>
    ''' Setting chkDefault.Checked fires CheckedChanged only if the value changes, so the path is
    ''' assigned explicitly as well. chkPhone.Checked = True likewise clears chkOnline and enables
    ''' the key boxes through its handler.
    ''' </summary>
    Private Sub ObreRixNetwork_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        pf_Step(3)
        txtLocation.Enabled = False
        btnBrowse.Enabled = False
        chkDefault.Checked = True
        txtLocation.Text = strDefLocation
        txtSecureCode.Text = gclsNetworkUpgrade.SecureCode
        chkPhone.Checked = True

        gf_ApplicationMain()

    End Sub
    ''' <summary>
    ''' Handles all six wizard buttons. A non-numeric Tag makes CInt throw here, before pf_Step's
    ''' Try.
    ''' </summary>
    Private Sub BtnClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStep1Cancel.Click, btnStep2Cancel.Click, btnStep1Confirm.Click, btnStep2Confirm.Click, btnStep3Clear.Click, btnStep3Confirm.Click
        Dim btn As Button = CType(sender, Windows.Forms.Button)
        pf_Step(CInt(btn.Tag))
    End Sub
    ''' <summary>
    ''' Returns False if the attach fails, the licence update fails, or anything throws; True only
    ''' when both calls succeed.
    ''' </summary>
    Private Function pf_Initialize() As Boolean
        Try
            'create database 
            Dim strConnString As String
            Dim strDBFiles(2) As String

            ' With server "(local)\X" this yields "Data Source=(local)\X ;Initial
            ' Catalog=master;Integrated Security=True"; the attach must run against master because
            ' the database does not yet exist.
            strConnString = "Data Source=" + txtServerName.Text + " ;Initial Catalog=master;" _
            + "Integrated Security=True"
            ' Both files must sit directly in the install folder, for example
            ' C:\...\ObreRix\Console.mdf and Console_log.LDF.
            strDBFiles(0) = txtLocation.Text & "\" & strDbFilenameLocal
            strDBFiles(1) = txtLocation.Text & "\" & strDblogfileLocal
            If gclsNetworkUpgrade.gf_AttachDatabase(strConnString, strDbFilename, strDBFiles) Then
                ' Reconnects to the newly attached database, for example Initial Catalog=Console,
                ' so the licence update targets it rather than master.
                strConnString = "Data Source=" + txtServerName.Text + ";" + _
      "Initial Catalog=" & strDbFilename & " " & ";Integrated Security=True "
                If gclsNetworkUpgrade.gf_UserLicenseUpdate(strConnString, Me) Then
                Else
                    pf_Initialize = False
                    Exit Function
                End If

            Else
                pf_Initialize = False
                Exit Function
            End If

            pf_Initialize = True
        Catch ex As Exception
            MsgBox(ex.Message)
            pf_Initialize = False
        End Try
    End Function

    Private Sub BtnSimulateKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSimulateKey.Click
        gclsNetworkUpgrade.SimulateKey(Me)
    End Sub
    ''' <summary>
    ''' Clears the form-level error first. In online mode it reads the web service address from
    ''' FMerge_Info.lic in the install folder and requests the server key. It then splits the key
    ''' into four 8-character boxes.
    ''' </summary>
    Private Function pf_Validate() As Boolean
        ErrorProvider.SetError(Me, "")
        Try
            If chkOnline.Checked Then
                'user key generation
                Dim clsM_RegisterUser As New FMergeSecurity.clsM_RegisterUser
                Dim rsServerKey As System.Data.DataSet
                Dim rowProperty As DataRow
                Dim strServerKey As String
                Dim fsLicenseFile As FileStream
                Dim strInfoFile As String
                Dim strws As String
                Dim xmlSettings As New System.Xml.XmlReaderSettings
                strws = ""
                strInfoFile = txtLocation.Text & "\FMerge_Info.lic"

                fsLicenseFile = New FileStream(strInfoFile, FileMode.Open)
                rsServerKey = New DataSet()
                ' DTDs are rejected and no resolver is set, so the licence XML cannot pull in
                ' external entities.
                xmlSettings.DtdProcessing = System.Xml.DtdProcessing.Prohibit
                xmlSettings.XmlResolver = Nothing
                rsServerKey.ReadXml(System.Xml.XmlReader.Create(fsLicenseFile, xmlSettings))
                fsLicenseFile.Close()
                fsLicenseFile.Dispose()

                ' Only the first row of the first table is used; with no rows strws stays "".
                If rsServerKey.Tables(0).Rows.Count > 0 Then
                    rowProperty = rsServerKey.Tables(0).Rows(0)
                    strws = rowProperty.Item("WebService")
                    rowProperty = Nothing
                End If

                strServerKey = clsM_RegisterUser.gf_RetrieveServerKey(txtProductKey.Text, txtSecureCode.Text, numUserCount.Value, strws)

                ' A 32-character key fills positions 1-8, 9-16, 17-24 and 25-32. A shorter key
                ' leaves the later boxes short or empty, because Mid past the end returns "".
                If Len(strServerKey) > 0 Then
                    txtKey1.Text = Mid(strServerKey, 1, 8)
                    txtKey2.Text = Mid(strServerKey, 9, 8)
                    txtKey3.Text = Mid(strServerKey, 17, 8)
                    txtKey4.Text = Mid(strServerKey, 25, 8)
                Else
                    ' An empty key returns False at once, skipping the field checks below.
                    pf_Validate = False
                    Exit Function
                End If

            End If

            If numUserCount.Value = 0 Then
                ErrorProvider.SetError(numUserCount, "Number of user is invalid")
            End If
            If txtProductKey.Text = "" Then
                ErrorProvider.SetError(txtProductKey, "Product key is mandatory")
            End If
            If txtKey1.Text = "" Then
                ErrorProvider.SetError(txtKey1, "Activation key is mandatory")
            End If

            If txtKey2.Text = "" Then
                ErrorProvider.SetError(txtKey2, "Activation key is mandatory")
            End If

            If txtKey3.Text = "" Then
                ErrorProvider.SetError(txtKey3, "Activation key is mandatory")
            End If

            If txtKey4.Text = "" Then
                ErrorProvider.SetError(txtKey4, "Activation key is mandatory")
            End If

            pf_Validate = True
        Catch ex As Exception
            pf_Validate = False
        End Try

    End Function

    ''' <summary>
    ''' Phone entry needs manual typing, so the key boxes are enabled. Unchecking either box never
    ''' re-checks the other, so both can end up cleared.
    ''' </summary>
    Private Sub chkPhone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPhone.CheckedChanged
        If chkPhone.Checked = True Then
            chkOnline.Checked = False
            txtKey1.Enabled = True
            txtKey2.Enabled = True
            txtKey3.Enabled = True
            txtKey4.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The key boxes are locked because pf_Validate fills them from the server key in online mode.
    ''' </summary>
    Private Sub chkOnline_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkOnline.CheckedChanged
        If chkOnline.Checked = True Then
            chkPhone.Checked = False
            txtKey1.Enabled = False
            txtKey2.Enabled = False
            txtKey3.Enabled = False
            txtKey4.Enabled = False

        End If

    End Sub
End Class
