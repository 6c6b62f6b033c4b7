' Holds the shared splash form and error handler; BackgroundProcessBar creates the splash and
' shows it modally, ignoring any exception.
Imports FMergeBusiness
Module GlobalModule
    Public SplashFrom As Animated
    Public gclsError As New clsError
    Sub BackgroundProcessBar()
        Try
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            SplashFrom.ShowDialog()
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
End Module
