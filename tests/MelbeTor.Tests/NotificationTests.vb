' Runs clsNotification's version check against a local HTTP server that reports a given version,
' and collects the titles of any TaskBarNotifier popups. A free port is found, the server is
' started on it and the licence files are written with the local version and that address. The
' notification is loaded, then a 100 ms timer closes each popup it sees while VersionCheck runs.
' The server is stopped in Finally so a failed assertion leaves no listener behind.
Imports FMergeNotification

<Collection("StartupPath")>
Public Class NotificationTests

    ''' <summary>
    ''' Runs clsNotification's version check against the update server stand-in on this machine,
    ''' and gives the titles of the popups it showed (each closed as soon as it is seen).
    ''' </summary>
    Private Shared Function PopupsOfVersionCheck(ByVal serverVersion As String, ByVal localVersion As String) As List(Of String)
        ' Port 0 makes the system choose a free port, and that port number is then read back.
        Dim port As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        port.Start()
        Dim prefix As String = "http://localhost:" & DirectCast(port.LocalEndpoint, Net.IPEndPoint).Port & "/finWebService/"
        ' The listener is stopped only to free the chosen port so that the server can use it.
        port.Stop()
        Dim server As New FinWebService.UpdateServer(prefix, serverVersion)
        server.Start()
        Dim popups As New List(Of String)
        Try
            Using files As New LicenceFiles
                files.WriteSecurity(False, "7012300000000000", localVersion)
                files.WriteInfo(prefix)
                Dim notification As New clsNotification
                ' gf_LoadNotification must succeed before VersionCheck, since it sets up the
                ' notify icon that is disposed below.
                Assert.True(notification.gf_LoadNotification(New Form, "FMerge Update"))
                Using closer As New Timer With {.Interval = 100}
                    AddHandler closer.Tick, Sub()
                                                ' OpenForms is copied to a list first, because
                                                ' closing a form removes it from the collection
                                                ' while it is being enumerated.
                                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                    If TypeOf f Is TaskBarNotifier Then
                                                        popups.Add(f.Text)
                                                        f.Close()
                                                    End If
                                                Next
                                            End Sub
                    closer.Start()
                    notification.VersionCheck()
                End Using
                ' The notify icon is disposed by hand so that it does not stay in the tray after
                ' the test.
                notification.ctrlNotifyIcon.Dispose()
            End Using
        Finally
            server.Stop()
        End Try
        Return popups
    End Function

    <Fact>
    Public Sub VersionCheck_ShowsThePopup_WhenTheServerHasANewerVersion()
        Assert.Equal(New String() {"FMerge Update"}, PopupsOfVersionCheck("2.0.0.0", "1.0.0.0").ToArray())
    End Sub

    <Fact>
    Public Sub VersionCheck_ShowsNothing_WhenThisCopyIsCurrent()
        Assert.Empty(PopupsOfVersionCheck("1.0.0.0", "1.0.0.0"))
    End Sub
End Class
