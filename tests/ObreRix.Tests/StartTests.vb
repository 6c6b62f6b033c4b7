Imports ObreRix

Public Class StartTests

    ''' <summary>
    ''' No licence file lies here, so the edition code stays unset and the launcher shows the
    ''' Premium edition; the version is the program's own.
    ''' </summary>
    <Fact>
    Public Sub Launcher_OpensWithEditionAndVersionLabels()
        Using New MessageBoxCloser
            Dim frm As New M_MainMenu
            frm.Show()

            Assert.Equal("Premium Edition", frm.lblProdEdition.Text)
            Assert.Equal("Version 1.0.0", frm.lblVersion.Text)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Login_EmptyUserId_StaysOnLoginWithError()
        Dim frm As New M_Login
        frm.Show()
        frm.btnOK.PerformClick()

        Assert.NotEqual("", ObreRix.My.MyProject.Forms.mdiMain.ErrorProvider.GetError(frm.txtUserId))
        Assert.True(frm.Visible)
        frm.Close()
    End Sub

    ''' <summary>
    ''' clsMain.ShowForm loads &lt;startup folder&gt;\&lt;AssemblyName&gt;.dll; the startup folder is that of the
    ''' process's program, so this runs ShowFormProcess in a process started from the output folder.
    ''' </summary>
    <Fact>
    Public Sub ShowForm_OpensScreenOfAnotherPartFromOutputFolder()
        Dim psi As New ProcessStartInfo("mono", """" & GetType(StartTests).Assembly.Location & """ ObreRixNetwork ObreRixNetwork")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"

        Using p As Process = Process.Start(psi)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Contains("ObreRixNetwork.ObreRixNetwork in mdiMain", output)
        End Using
    End Sub

End Class

''' <summary>
''' Opens a screen through clsMain.ShowForm(Form, AssemblyName) and names the screens that then
''' belong to the main window.
''' </summary>
Public Module ShowFormProcess
    Public Sub Main(ByVal args() As String)
        Dim pclsMain As New clsMain
        pclsMain.ShowForm(args(1), args(0))

        For Each frm As Form In Application.OpenForms
            If frm.Tag Is ObreRix.My.MyProject.Forms.mdiMain Then Console.WriteLine(frm.GetType.FullName & " in mdiMain")
        Next
    End Sub
End Module
