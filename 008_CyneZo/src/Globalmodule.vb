''' <summary>
''' Holds shared objects: one error handler, the splash form reference and number format strings.
''' BackgroundProcessBar stores a new Animated form in SplashFrom and shows it modally, blocking
''' until it closes and discarding any exception.
''' </summary>
Module GlobalModule
    Public gclsError As New FMergeBusiness.clsError
    Public SplashFrom As Animated

    'Decimal Format
    Public FinmergeExRateDecimalFormat As String = "#0.0000000000000"
    Public FinmergeDisposalDecimalFormat As String = "###,###,###,###,###,##0.0000"
    Public FinmergeDecimalFormat As String = "###,###,###,###,###,##0.00"
    Public FinmergeIntegerFormat As String = "###,###,###,###,###,##0"
    Public FinmergePercetnageDecimalFormat As String = "##0.000000000000"

    Public Sub BackgroundProcessBar()

        Try

            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            SplashFrom.ShowDialog()

        Catch ex As Exception

        End Try

    End Sub

End Module
