' Fills an About dialog from the application's assembly information and the shared license record
' myLicenseStructure, then lists the executables and libraries found beside the program. On load,
' a trial license shows only a demo notice and the registration link. A licensed copy shows its
' license fields instead, and gets a license type and product edition from fixed positions in the
' activation key. It looks up their descriptions through a business library loaded by reflection.
' The link opens the registration form modally, the OK button closes the box, and the library list
' is always built last, in both license modes.
Partial Public NotInheritable Class m_AboutBox

#Region "Load"

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim applicationTitle As String
        Dim strSQL As String = ""
        Dim strProdEdition_ID As String
        Dim srtLicenseType_ID As String = ""
        Dim strLicenseType_Desc As String = ""
        Dim strExpiryDate As String = ""
        Dim strProdEdition_Desc As String = ""
        Dim ds As New DataSet
        Dim blnVersioning As Boolean = False

        'Set the title of the form.
        If My.Application.Info.Title <> "" Then
            applicationTitle = My.Application.Info.Title
        Else
            applicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", applicationTitle)
        'Initialize all of the text displayed on the About Box.
        Me.Label1.Text = My.Application.Info.ProductName
        Me.lblVersion.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.lblCopyright.Text = My.Application.Info.Copyright

        ' Every license label is hidden first and only the set for the current mode is shown
        ' again, so the designer's visibility settings never decide what appears.
        Me.lblDemo.Visible = False
        Me.lblCompanyName.Visible = False
        Me.lblCompanyNameText.Visible = False
        Me.lblLicenseTo.Visible = False
        Me.lblLicenseToText.Visible = False
        Me.lblProductID.Visible = False
        Me.lblProductIDText.Visible = False
        Me.lblActivateKey.Visible = False
        Me.lblActivateKeyText.Visible = False
        Me.lblEntityAllow.Visible = False
        Me.lblEntityAllowText.Visible = False
        Me.lblProdEdition.Visible = False
        Me.lblProdEditionText.Visible = False
        Me.lblLicenseType.Visible = False
        Me.lblLicenseTypeText.Visible = False
        Me.lblExpiryDate.Visible = False
        Me.lblExpiryDateText.Visible = False

        ' The trial branch shows only the demo notice and the registration link; the license
        ' detail labels stay hidden.
        If myLicenseStructure.TrialVersion = True Then
            Me.lblDemo.Visible = True
            Me.lblDemo.Text = "Product ID : EVALUATION DEMO COPY"
            Me.LinkLabel1.Visible = True
        Else
            Me.lblCompanyName.Visible = True
            Me.lblCompanyNameText.Visible = True
            Me.lblLicenseTo.Visible = True
            Me.lblLicenseToText.Visible = True
            Me.lblProductID.Visible = True
            Me.lblProductIDText.Visible = True
            Me.lblActivateKey.Visible = True
            Me.lblActivateKeyText.Visible = True
            Me.lblEntityAllow.Visible = True
            Me.lblEntityAllowText.Visible = True
            Me.lblProdEdition.Visible = True
            Me.lblProdEditionText.Visible = True

            Me.lblCompanyNameText.Text = myLicenseStructure.CompanyName
            Me.lblLicenseToText.Text = myLicenseStructure.RegisterUser
            Me.lblProductIDText.Text = myLicenseStructure.ActivationKey & " - " & myLicenseStructure.RegisterUnique
            Me.lblActivateKeyText.Text = myLicenseStructure.ProductID
            Me.lblEntityAllowText.Text = myLicenseStructure.EntityAllow

            If myLicenseStructure.TrialVersion = False Then
                'Extract out the Activation key to check the type of License
                Dim strActivationPattern As String = myLicenseStructure.ActivationKey
                ' Characters 8 to 11 (zero-based) of the activation key choose the license type ID
                ' by string comparison, so the key must have at least 12 characters or Substring
                ' throws. For example "4123" is not below "3000" but is below "5000", giving
                ' "300"; "0999" gives "200" and "5000" gives "400".
                Dim strSelectID As String = strActivationPattern.Substring(8, 4)
                If strSelectID < "3000" Then
                    srtLicenseType_ID = "200"
                End If
                If strSelectID >= "3000" And strSelectID < "5000" Then
                    srtLicenseType_ID = "300"
                End If
                If strSelectID >= "5000" Then
                    srtLicenseType_ID = "400"
                End If

                'Retrieve the license type of Versioning License
                Dim _Assembly As System.Reflection.Assembly
                Dim _AssemblyName As System.Reflection.AssemblyName = New System.Reflection.AssemblyName
                ' The business library is loaded by path from the startup folder and clsConnection
                ' is created by name. Every query below runs through gf_ExecuteDataset on this one
                ' instance by late binding, so the form has no compile-time reference to that
                ' library.
                _AssemblyName.CodeBase = Application.StartupPath & "\FMergeBusiness.dll"
                _Assembly = System.Reflection.Assembly.Load(_AssemblyName)

                Dim _clsConnection As Type = _Assembly.GetType("FMergeBusiness" & "." & "clsConnection")
                Dim _Object As Object = Activator.CreateInstance(_clsConnection)

                ' When the first row's SLPMChangePerpetual value is true, the type is forced to
                ' "200", whatever the key gave.
                strSQL = "SELECT SLPMChangePerpetual FROM M_SystemSetting WITH (NOLOCK)"
                ds = CallByName(_Object, "gf_ExecuteDataset", CallType.Method, strSQL)
                With ds
                    ' Each lookup reads only the first row of the first table. An empty result
                    ' keeps the default (False or an empty string), so the matching label shows
                    ' blank.
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                blnVersioning = .Rows(0).Item("SLPMChangePerpetual")
                            End If
                        End With
                    End If
                End With

                If blnVersioning = True Then
                    srtLicenseType_ID = "200"
                End If

                ' The description for the chosen type comes from M_SystemParameter, matched on
                ' ParameterType and ParameterID.
                strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'SLPMLicenseType' AND ParameterID = '" & srtLicenseType_ID & "'"
                ds = CallByName(_Object, "gf_ExecuteDataset", CallType.Method, strSQL)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strLicenseType_Desc = .Rows(0).Item("Description")
                            End If
                        End With
                    End If
                End With

                Me.lblLicenseType.Visible = True
                Me.lblLicenseTypeText.Visible = True

                Me.lblLicenseTypeText.Text = strLicenseType_Desc

                ' The expiry date is fetched and shown only for types other than "200", so a true
                ' versioning flag also hides it. SQL Server style 106 formats the date as day,
                ' abbreviated month and year. The trims remove the padding of CHAR(25). Only the
                ' first row of Trx_SLPM is used.
                If srtLicenseType_ID <> "200" Then
                    strSQL = "SELECT RTRIM(LTRIM(CONVERT(CHAR(25), EndDate, 106))) AS EndDate FROM Trx_SLPM WITH (NOLOCK)"
                    ds = CallByName(_Object, "gf_ExecuteDataset", CallType.Method, strSQL)
                    With ds
                        If .Tables.Count > 0 Then
                            With .Tables(0)
                                If .Rows.Count > 0 Then
                                    strExpiryDate = .Rows(0).Item("EndDate")
                                End If
                            End With
                        End If
                    End With
                    Me.lblExpiryDate.Visible = True
                    Me.lblExpiryDateText.Visible = True
                    Me.lblExpiryDateText.Text = strExpiryDate
                End If

                Dim strLicenseFrontingPattern As String = myLicenseStructure.ActivationKey

                ' The first two characters are compared as strings. "70" through "79" give edition
                ' "1000"; anything else, such as "69" or "80", gives "2000".
                Dim strSelectFrontPattern As String = strLicenseFrontingPattern.Substring(0, 2)
                If strSelectFrontPattern >= "70" And strSelectFrontPattern < "80" Then
                    strProdEdition_ID = "1000"
                Else
                    strProdEdition_ID = "2000"
                End If

                strSQL = "SELECT * FROM M_SystemParameter WITH (NOLOCK) WHERE ParameterType = 'ProdEditionType' AND ParameterID = '" & strProdEdition_ID & "'"
                ds = CallByName(_Object, "gf_ExecuteDataset", CallType.Method, strSQL)

                With ds
                    If .Tables.Count > 0 Then
                        With .Tables(0)
                            If .Rows.Count > 0 Then
                                strProdEdition_Desc = .Rows(0).Item("Description")
                            End If
                        End With
                    End If
                End With

                Me.lblProdEditionText.Text = strProdEdition_Desc

            End If
            ' For a licensed copy the registration link is hidden, so registration is offered only
            ' in trial mode.
            Me.LinkLabel1.Visible = False
        End If

        ps_LoadLibraryInformation()

    End Sub

#End Region

#Region "Button"

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

#End Region

#Region "Registration"

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The registration form takes this box's MDI parent and is shown modally, so the About box
        ' waits until it closes.
        Dim _m_RegisterApplication As New m_RegisterApplication
        _m_RegisterApplication.Opacity = 100.0#
        _m_RegisterApplication.BringToFront()
        _m_RegisterApplication.ResumeLayout()
        _m_RegisterApplication.ShowInTaskbar = True
        _m_RegisterApplication.MdiParent = Me.MdiParent
        _m_RegisterApplication.ShowDialog()

    End Sub

#End Region

#Region "Function"

    ''' <summary>
    ''' Adds one list row per .exe, then per .dll, in the application folder. Each row holds the
    ''' file name, the assembly description or "-", the version and the file creation time.
    ''' </summary>
    Private Sub ps_LoadLibraryInformation()
        ' Any exception jumps to the empty Catch and ends the listing, keeping the rows added so
        ' far. One example is LoadFrom on a .dll that is not a .NET assembly.
        Try
            Dim i As Integer
            Dim strFileName As String
            Dim w_SelectedAssembly As System.Reflection.Assembly
            Dim w_SelectedASsemblyAttrib As System.Reflection.AssemblyDescriptionAttribute
            Dim w_Fileinfo As System.IO.FileInfo
            Dim ar As String() '---- array object 

            i = 0

            With lstSystemLibrary
                'System Library
                ar = System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.exe")
                For Each strFileName In ar
                    ' Mid is 1-based, so starting at Len(directory)+2 skips the directory and its
                    ' separator. With a 6-character directory, the name starts at position 8. The
                    ' key i is one counter shared by both loops, so item keys never repeat.
                    Dim w_Item As System.Windows.Forms.ListViewItem = .Items.Add(CStr(i), Mid(strFileName.ToString(), Len(My.Application.Info.DirectoryPath) + 2), "")
                    w_SelectedAssembly = System.Reflection.Assembly.LoadFrom(strFileName)
                    w_SelectedASsemblyAttrib = CType(System.Attribute.GetCustomAttribute(w_SelectedAssembly,
                                                                                         GetType(System.Reflection.AssemblyDescriptionAttribute)), System.Reflection.AssemblyDescriptionAttribute)
                    w_Fileinfo = New System.IO.FileInfo(strFileName)
                    If Not w_SelectedASsemblyAttrib Is Nothing Then
                        w_Item.SubItems.Add(w_SelectedASsemblyAttrib.Description)
                    Else
                        w_Item.SubItems.Add("-")
                    End If
                    ' The version shows as Major.Minor.Build.MinorRevision, where MinorRevision is
                    ' the low 16 bits of Revision.
                    w_Item.SubItems.Add(w_SelectedAssembly.GetName().Version.Major & "." &
                                           w_SelectedAssembly.GetName().Version.Minor & "." &
                                           w_SelectedAssembly.GetName().Version.Build & "." &
                                           w_SelectedAssembly.GetName().Version.MinorRevision)      'Module version
                    ' The creation time is added as a subitem string through implicit conversion.
                    w_Item.SubItems.Add(w_Fileinfo.CreationTime)
                    i = i + 1
                Next
                ar = Nothing
                '---- Application Library
                ar = System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "*.dll")
                For Each strFileName In ar
                    Dim strFileDesc As String
                    Dim K As Integer

                    ' Each .dll row is found again by scanning for the first item whose text
                    ' matches. File names in one folder are unique and exe rows end in .exe, so
                    ' the match is the row just added.
                    strFileDesc = Mid(strFileName.ToString(), Len(My.Application.Info.DirectoryPath) + 2)
                    .Items.Add(CStr(i), strFileDesc, "")
                    K = 0

                    For Loop2 As Integer = 0 To .Items.Count - 1
                        If .Items.Item(Loop2).Text = strFileDesc Then
                            K = Loop2
                            Exit For
                        End If
                    Next

                    ' The full path is loaded, so the current directory does not matter.
                    w_SelectedAssembly = System.Reflection.Assembly.LoadFrom(strFileName)
                    w_SelectedASsemblyAttrib = CType(System.Attribute.GetCustomAttribute(w_SelectedAssembly,
                                                                                         GetType(System.Reflection.AssemblyDescriptionAttribute)), System.Reflection.AssemblyDescriptionAttribute)
                    w_Fileinfo = New System.IO.FileInfo(strFileName)

                    ' Same description fallback as the exe loop: assemblies without an
                    ' AssemblyDescriptionAttribute show "-".
                    If Not w_SelectedASsemblyAttrib Is Nothing Then
                        .Items(K).SubItems.Add(w_SelectedASsemblyAttrib.Description)
                    Else
                        .Items(K).SubItems.Add("-")
                    End If
                    .Items(K).SubItems.Add(w_SelectedAssembly.GetName().Version.Major & "." &
                                           w_SelectedAssembly.GetName().Version.Minor & "." &
                                           w_SelectedAssembly.GetName().Version.Build & "." &
                                           w_SelectedAssembly.GetName().Version.MinorRevision)      'Module version
                    ' The creation time and counter steps mirror the exe loop, so the columns line
                    ' up for both kinds of file.
                    .Items(K).SubItems.Add(w_Fileinfo.CreationTime)
                    i = i + 1
                Next
            End With
        Catch ex As System.Exception
        End Try
    End Sub

#End Region

End Class
