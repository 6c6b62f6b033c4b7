''' <summary>
''' Creates the shared Animated form and shows it modally, discarding any exception raised.
''' </summary>
Module GlobalModule

    Public SplashFrom As Animated

    Sub BackgroundProcessBar()

        Try
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            ' Blocks the caller until the form closes.
            SplashFrom.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

End Module
