''' <summary>
''' Holds shared state for the program, namely an error object, the splash form reference and
''' numeric format strings, and shows that splash form modally.
''' </summary>
Module GlobalModule

    Public gclsError As New FMergeBusiness.clsError

    Public SplashFrom As Animated


    Public FinmergeExRateDecimalFormat As String = "#0.0000000000000"
    Public FinmergeDisposalDecimalFormat As String = "###,###,###,###,###,##0.0000"
    Public FinmergeDecimalFormat As String = "###,###,###,###,###,##0.00"
    Public FinmergeIntegerFormat As String = "###,###,###,###,###,##0"
  
    Public FinmergePercetnageDecimalFormat As String = "##0.000000000000"

    Public Sub BackgroundProcessBar()
        Try
            ' Each call replaces the shared form reference.
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            ' ShowDialog blocks this caller until the form closes.
            SplashFrom.ShowDialog()
        Catch ex As Exception
        End Try

    End Sub
End Module
