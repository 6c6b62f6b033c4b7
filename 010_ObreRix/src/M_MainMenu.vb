''' <summary>
''' Main menu form that shows the product edition and version and lets the user start the
''' application in network or standalone mode. On load it runs the edition check, then labels the
''' edition from the activation value. Each mode button checks the local SQL instance and then a
''' mode-specific connection. On success it hides the menu, sets gServer_Standalone, runs the
''' edition and SLPM checks, and opens either the login form or the SLPM registration dialog. On
''' failure it offers a connection or instance registration dialog instead. Exceptions in either
''' button are passed to gclsError, and the menu is shown again.
''' </summary>
Public Class M_MainMenu
    Dim pclsMain As New clsMain
    Dim pclsSLPM As New FMergeBusiness.clsSLPM
    Dim pclsEdition As New FMergeBusiness.clsEdition


    Private Sub M_MainMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Check the Activation Edition
            Dim _FormIntialize As Boolean = False
            ' Called with False on load, whereas both mode buttons call it with True once a
            ' connection has been confirmed.
            pclsEdition.gf_IntializeForm(_FormIntialize)

            ' Only the exact value "1000" selects the Standard label; every other value shows
            ' Premium.
            If FMergeBusiness.clsData.ActivationProdEdition = "1000" Then
                lblProdEdition.Text = "Standard Edition"
            Else
                lblProdEdition.Text = "Premium Edition"
            End If

            lblVersion.Text = "Version " & Version

            ' Runs after the labels are set, so an exception here still leaves the edition and
            ' version text shown.
            FMergeBusiness.clsData.gf_CreateLocalSaveFormDefaultValue()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object) Handles btnExit.Click
        'Shutdown everything
        Try
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnWeb_Click(ByVal sender As System.Object) Handles btnWeb.Click
        'Open the browser
        Try
            Process.Start("http://www.mimetia.example/")
        Catch ex As Exception

        End Try
    End Sub

  
    
    Private Sub btnNetwork_Click(ByVal sender As System.Object) Handles btnNetwork.Click
        Try
            'Call the retrieve method
            Dim _ActivationReg As Boolean = True
            Dim _strMsg As String = ""
            Dim refConnectionString As String = ""
            Dim _Count As Integer, _oSLPM As M_SLPMReg
            'server_standalone=1-->network
            'server_standalone=0-->standalone
            If FMergeBusiness.clsConnection.gf_LoadLocalSQLInstant(_ActivationReg, refConnectionString) = True Then
                Dim refNetworkConnectionString As String = ""
                'Check SQL connection

                If FMergeBusiness.clsConnection.gf_LoadNetworkConnectionbutton(refNetworkConnectionString) = True Then
                    ' The menu is hidden before login or registration forms open; the Catch block
                    ' calls Me.Show so the user is not left with no visible menu after an error.
                    Me.Hide()
                    ' Network mode is 1 here and standalone is 0 in btnStandAlone_Click; the value
                    ' is later passed to gf_RetrieveRecord.
                    gServer_Standalone = 1

                    'Check the Activation Edition
                    Dim _FormIntialize As Boolean = True
                    pclsEdition.gf_IntializeForm(_FormIntialize)

                    pclsSLPM.gf_IntializeForm(_strMsg)

                    ' _strMsg is filled by gf_IntializeForm; "100" or "true" in any letter case
                    ' skips the record retrieval and goes straight to login.
                    If _strMsg = "100" Then
                        pclsMain.ShowForm("M_Login", "", "")
                    ElseIf _strMsg.ToLower = "true" Then
                        'Check whether record is stored Or Not
                        pclsMain.ShowForm("M_Login", "", "")
                    Else
                        'Check whether record is stored Or Not
                        'Call the retrieve routine to call the connection server
                        _Count = pclsSLPM.gf_RetrieveRecord(gServer_Standalone)

                        _oSLPM = New M_SLPMReg

                        ' Counts 1, 2, 4 and 5 open the login form; 3, 6 and 7 open the SLPM
                        ' registration dialog modally; any other count opens nothing and the menu
                        ' stays hidden.
                        Select Case _Count

                            Case 1

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 2

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 3

                                'Show the SLPM Registration
                                _oSLPM.ShowDialog()
                            Case 4

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 5

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 6

                                'Show the SLPM Registration
                                _oSLPM.ShowDialog()
                            Case 7

                                'Show the SLPM Registration
                                _oSLPM.ShowDialog()
                        End Select

                    End If


                Else


                    ' Only the network path offers the connection server dialog when its
                    ' connection check fails; the standalone handler has no such branch.
                    Dim _oConnection As M_ConnServer = New M_ConnServer
                    _oConnection.ShowDialog()

                End If

            Else
                ' Instance registration is offered only if the flag is still True after
                ' gf_LoadLocalSQLInstant returns.
                If _ActivationReg = True Then
                    'Call the compound form to register 
                    Dim objInstanceForm As M_InstanceReg = New M_InstanceReg
                    objInstanceForm.ShowDialog()
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Me.Show()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same sequence as btnNetwork_Click but checks the local connection and sets mode
    ''' 0.
    ''' </summary>
    Private Sub btnStandAlone_Click(ByVal sender As System.Object) Handles btnStandAlone.Click
        Try

            'Call the retrieve method
            Dim _ActivationReg As Boolean = True
            Dim _strMsg As String = ""
            Dim refConnectionString As String = ""
            Dim _Count As Integer, _oSLPM As M_SLPMReg
            'server_standalone=1-->network
            'server_standalone=0-->standalone
            If FMergeBusiness.clsConnection.gf_LoadLocalSQLInstant(_ActivationReg, refConnectionString) = True Then
                Dim refNetworkConnectionString As String = ""
                'Check SQL connection

                If FMergeBusiness.clsConnection.gf_LoadLocalConnection(refNetworkConnectionString) = True Then
                    Me.Hide()
                    gServer_Standalone = 0

                    'Check the Activation Edition
                    Dim _FormIntialize As Boolean = True
                    pclsEdition.gf_IntializeForm(_FormIntialize)

                    pclsSLPM.gf_IntializeForm(_strMsg)

                    If _strMsg = "100" Then
                        pclsMain.ShowForm("M_Login", "", "")
                    ElseIf _strMsg.ToLower = "true" Then
                        'Check whether record is stored Or Not
                        pclsMain.ShowForm("M_Login", "", "")
                    Else
                        'Check whether record is stored Or Not
                        'Call the retrieve routine to call the connection server
                        _Count = pclsSLPM.gf_RetrieveRecord(gServer_Standalone)

                        _oSLPM = New M_SLPMReg

                        ' Same count mapping as the network handler: 3, 6 and 7 register, 1, 2, 4
                        ' and 5 go to login.
                        Select Case _Count

                            Case 1

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 2

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 3

                                'Show the SLPM Registration
                                _oSLPM.ShowDialog()
                            Case 4

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 5

                                pclsMain.ShowForm("M_Login", "", "")
                            Case 6

                                'Show the SLPM Registration
                                _oSLPM.ShowDialog()
                            Case 7

                                'Show the SLPM Registration
                                _oSLPM.ShowDialog()
                        End Select

                    End If


                End If

            Else
                If _ActivationReg = True Then
                    'Call the compound form to register 
                    Dim objInstanceForm As M_InstanceReg = New M_InstanceReg
                    objInstanceForm.ShowDialog()
                End If
            End If

        Catch ex As Exception
            gclsError.gf_ErrorHandler(ex, True)
            Me.Show()
        End Try
    End Sub

 
   
End Class
