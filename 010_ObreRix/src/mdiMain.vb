Imports FMergeBusiness

''' <summary>
''' The main window: every screen opens inside it, clsMain.CreateMenu fills its menu from M_Menu,
''' and the company and period chosen show in its status bar.
''' </summary>
Public Class mdiMain
    Private pclsNotification As New FMergeNotification.clsNotification

    Private Sub mdiMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The business layer's globals (error messages, login, report viewer) before any screen.
        gf_ApplicationMain()

        ' The tray icon that tells of a newer version.
        pclsNotification.gf_LoadNotification(Me, Me.Text)

        ' The launcher opens inside the main window, where login and company selection follow.
        Dim frmLauncher As New M_MainMenu
        frmLauncher.MdiParent = Me
        frmLauncher.Show()
    End Sub

End Class
