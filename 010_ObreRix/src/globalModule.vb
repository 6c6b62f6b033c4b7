Imports DrateTix
Imports FMergeBusiness

''' <summary>
''' The program's own state: the connection mode chosen on the launcher, the login's directory
''' mode, the group access of the chosen company, and the progress screen that long work shows.
''' </summary>
Module globalModule
    Public gclsError As New FMergeBusiness.clsError
    Public gclsMain As New clsMain

    ''' <summary>
    ''' 1 network, 0 standalone; set by the launcher before login.
    ''' </summary>
    Public gServer_Standalone As Integer
    Public gServer_ActiveDirectory As Boolean
    Public gGroupAccessId As Integer

    ''' <summary>
    ''' The version the launcher shows, from the program's assembly.
    ''' </summary>
    Public Version As String = My.Application.Info.Version.ToString(3)

    ''' <summary>
    ''' The texts the formula screens compare and fill their fields with.
    ''' </summary>
    Public Const gc_strEmptyString As String = ""
    Public Const gc_strPlus As String = "+"
    Public Const gc_strMinus As String = "-"

    Public SplashFrom As Animated

    ''' <summary>
    ''' Runs on its own thread: ShowDialog blocks it until the splash closes, and any error there is
    ''' swallowed.
    ''' </summary>
    Public Sub BackgroundProcessBar()
        Try
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            SplashFrom.ShowDialog()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turns off the progress screen BackgroundProcessBar shows, which closes it.
    ''' </summary>
    Public Sub CloseSplashForm()
        SplashFrom.LoadingCircle1.Active = False
    End Sub

End Module
