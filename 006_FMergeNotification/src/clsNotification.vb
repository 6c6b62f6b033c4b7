Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.IO
Imports System.Threading
Imports System.Resources
Public Class clsNotification
    Public ctrlNotifyIcon As NotifyIcon
    Private WithEvents taskNotifier As TaskBarNotifier
    Private LoadImg As New System.Resources.ResourceManager("FMergeNotification.Resources", System.Reflection.Assembly.GetExecutingAssembly())
    Private ctrlTextTitle As New TextBox
    Private ctrlContent As New TextBox
    Private tmrUpdate As System.Timers.Timer
    ' Normally, the timer runs 60 seconds  
    Private strCurrentVersion As String
    Private strWebService As String
    Private frmOwner As Form
    Dim assembly As Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
    ' Pointer for ResourceManager

    Dim gResourcesManager As System.Resources.ResourceManager

    'Initialization  
    Public Function gf_LoadNotification(ByRef mdiMain As Form, ByVal sTitle As String) As Boolean
        Try
            ctrlNotifyIcon = New NotifyIcon()
            ctrlNotifyIcon.Icon = DirectCast(LoadImg.GetObject("Notify"), System.Drawing.Icon)
            ctrlNotifyIcon.Text = sTitle
            ctrlNotifyIcon.Visible = True
            frmOwner = mdiMain
            AddHandler ctrlNotifyIcon.DoubleClick, AddressOf ctrlNotifyIcon_DoubleClick

            '- Instantiate the Resource Manager for the embedded resource file.
            gResourcesManager = New System.Resources.ResourceManager("FMergeNotification.Resources", assembly)
            ' Ignore Case
            gResourcesManager.IgnoreCase = True


            ' 60000 ms is 60 seconds. The timer repeats, so the first check runs one minute after
            ' loading.
            tmrUpdate = New System.Timers.Timer(60000)
            AddHandler tmrUpdate.Elapsed, AddressOf OnTimedEvent
            ' Normally, the timer runs 60 seconds  
            tmrUpdate.Interval = 60000
            tmrUpdate.Enabled = True

            Return True
        Catch ex As Exception
            ' Any setup failure returns False, and the timer may not be running.
            Return False
        End Try
    End Function

    Public Sub OnTimedEvent(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
        VersionCheck()

    End Sub

    ' Checks the server for a newer version.
    Public Sub VersionCheck()
        Try
            ' Load WebService and Version File
            strWebService = pf_LoadWebService()
            strCurrentVersion = pf_LoadVersion()
            ' A new proxy is made on each tick, pointed at the address read from the file.
            Dim finProxy As New fin_server.finWebService()

            Try
                ' An empty address or an empty local version means nothing was read, so the
                ' check is skipped.
                If strWebService > "" AndAlso strCurrentVersion > "" Then
                    finProxy.Url = strWebService
                    Dim strServerCurrentVersion As String = finProxy.gf_CurrentVersion("CON")
                    If Not strServerCurrentVersion = strCurrentVersion Then
                        ' Versions are compared by their numeric parts when both parse. The popup
                        ' shows only when the server version is the newer one.
                        If pf_IsNewerVersion(strServerCurrentVersion, strCurrentVersion) Then
                            ' Content is set only when a newer version is found. Until then a
                            ' double-click shows an empty popup. The popup is shown on the thread
                            ' that owns the main form.
                            If frmOwner.InvokeRequired Then
                                frmOwner.BeginInvoke(New Action(Of String)(AddressOf pf_ShowNewVersion), gResourcesManager.GetString("VersionDiff"))
                            Else
                                pf_ShowNewVersion(gResourcesManager.GetString("VersionDiff"))
                            End If
                        End If
                    End If
                End If
            Catch exError As Exception
            End Try

        Catch ex As Exception
        End Try
    End Sub

    Private Function pf_IsNewerVersion(ByVal strServer As String, ByVal strLocal As String) As Boolean
        Try
            Return New Version(strServer) > New Version(strLocal)
        Catch ex As Exception
            Return strServer > strLocal
        End Try
    End Function

    Private Sub pf_ShowNewVersion(ByVal strText As String)
        ctrlContent.Text = strText
        ' This reuses the double-click handler with no sender or args to show
        ' the popup.
        ctrlNotifyIcon_DoubleClick(Nothing, Nothing)
    End Sub

    ' Looks the Double Click Event...
    Private Sub ctrlNotifyIcon_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
        Try

            ' Each call makes a new notifier. Assigning the WithEvents field moves the
            ' CloseButtonClick and TextClick handlers to this newest popup.
            taskNotifier = New TaskBarNotifier()
            ' Set Backgound and title bar size and color
            Dim TBbackground As Bitmap = DirectCast(LoadImg.GetObject("notifierSkin"), Bitmap)
            taskNotifier.SetBackgroundBitmap(New Bitmap(TBbackground), Color.FromArgb(255, 0, 255))

            Dim TBClose As Bitmap = DirectCast(LoadImg.GetObject("notifierClose"), Bitmap)
            taskNotifier.SetCloseBitmap(New Bitmap(TBClose), Color.FromArgb(255, 0, 255), New Point(184, 9))
            taskNotifier.TitleRectangle = New Rectangle(10, 3, 180, 20)
            taskNotifier.TextRectangle = New Rectangle(10, 22, 191, 80)
            ' The title comes from the tray text, which is sTitle.
            ctrlTextTitle.Text = ctrlNotifyIcon.Text
            With taskNotifier
                ' Define colors
                .NormalTitleColor = Color.Black
                .HoverTitleColor = Color.WhiteSmoke
                .NormalContentColor = Color.Black
                .HoverContentColor = Color.Blue
                .CloseButtonClickEnabled = True
                .TitleClickEnabled = False
                ' Enable or disable click events
                .TextClickEnabled = True
                .DrawTextFocusRect = False
                ' Show the popup window whereas the mouse is hovering it 
                .KeepVisibleOnMouseOver = True
                '// Re-show on mouse hover
                .ReShowOnMouseOver = True
            End With

            ' Show the popup window, until the user clicks it 
            taskNotifier.Show(ctrlTextTitle.Text, ctrlContent.Text, 500, 5000, 5000)

            ' Application.Run starts a message loop on the calling thread and returns only when
            ' the notifier closes. It is used only when the calling thread has no message loop.
            If Not System.Windows.Forms.Application.MessageLoop Then
                System.Windows.Forms.Application.Run(taskNotifier)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ctrlNotifyIcon_CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskNotifier.CloseButtonClick
        Dim taskbar As TaskBarNotifier = DirectCast(sender, TaskBarNotifier)
        If taskbar.Equals(taskNotifier) = True Then
        End If
    End Sub
    ' The user launched DownLoad of New Version...
    Private Sub ctrlNotifyIcon_TextClick(ByVal sender As Object, ByVal e As EventArgs) Handles taskNotifier.TextClick
        Dim taskbar As TaskBarNotifier = DirectCast(sender, TaskBarNotifier)
        ' Only a click on the newest popup opens the download page.
        If taskbar.Equals(taskNotifier) = True Then
            Dim strDownLoadPath As String = gResourcesManager.GetString("DownloadPath")
            Process.Start("iexplore.exe", strDownLoadPath)

        End If
    End Sub
    '   - Versioning Functions : LoadVersion, LoadWebService
    Private Function pf_LoadVersion() As String
        Dim strVersion As String = ""
        Dim dsTables = New DataTable
        Dim tables = New DataTable
        Dim dsCatalogo As New DataSet
        Dim FileName As String = System.Windows.Forms.Application.StartupPath & "\FMerge_Security.lic"
        ' The file is opened outside the Try, so a missing file throws to VersionCheck and the
        ' check is skipped.
        Dim Fs As New FileStream(FileName, FileMode.Open)

        Try
            Try
                ' If ReadXml fails, a message is shown and the table lookup below throws, so an
                ' empty string is returned.
                dsCatalogo.ReadXml(Fs)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Fs.Close()
            Fs.Dispose()

            ' IndexOf gives -1 when the table is absent, and that index throws.
            tables = dsCatalogo.Tables(dsCatalogo.Tables.IndexOf("M_Version" + ""))
            For i As Integer = 0 To tables.Rows.Count - 1
                Dim row As DataRow
                row = tables.DataSet.Tables("M_Version").Rows(i)
                ' If there are several rows, the last row's Version wins.
                strVersion = CStr(row.Item("Version"))
            Next
        Catch ex As Exception
        Finally
            ' Zerrar Archivo ...
            Try
                ' Closing an already closed FileStream has no effect.
                Fs.Close()
                Fs.Dispose()
            Catch ex As Exception

            End Try

        End Try
        'Load last Version...
        Return strVersion
    End Function
    ' The web service is load to check if there is a most current version ...
    Private Function pf_LoadWebService() As String
        Dim strWS As String = ""
        Dim dsTables = New DataTable
        Dim tables = New DataTable
        Dim dsCatalogo As New DataSet
        Dim FileName As String = System.Windows.Forms.Application.StartupPath & "\FMerge_Info.lic"
        ' As in pf_LoadVersion, a missing file throws to the caller.
        Dim Fs As New FileStream(FileName, FileMode.Open)
        Try
            Try
                dsCatalogo.ReadXml(Fs)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
            Fs.Close()
            Fs.Dispose()

            tables = dsCatalogo.Tables(dsCatalogo.Tables.IndexOf("M_CompanyInfo" + ""))
            For i As Integer = 0 To tables.Rows.Count - 1
                Dim row As DataRow
                row = tables.DataSet.Tables("M_CompanyInfo").Rows(i)
                strWS = CStr(row.Item("WebService"))
            Next
        Catch ex As Exception
            System.Diagnostics.Debug.WriteLine(ex.Message())
        Finally
            ' Zerrar Archivo ...
            Fs.Close()
            Fs.Dispose()
        End Try
        Return strWS
    End Function
End Class
