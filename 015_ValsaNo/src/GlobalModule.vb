' Shared state for the application: an error object, the current busy form, and format strings for
' showing numbers; BackgroundProcessBar creates and shows that busy form.
Imports FMergeBusiness
Module GlobalModule
    Public gclsError As New clsError()
    ''' <summary>
    ''' Holds the busy form from the most recent BackgroundProcessBar call.
    ''' </summary>
    Public SplashFrom As Animated
    ''' <summary>
    ''' Always shows thirteen decimals, so 1.5 displays as 1.5000000000000.
    ''' </summary>
    Public FinmergeExRateDecimalFormat As String = "#0.0000000000000"
    Public FinmergeDisposalDecimalFormat As String = "###,###,###,###,###,##0.0000"
    ''' <summary>
    ''' Example: 1234567.891 displays as 1,234,567.89.
    ''' </summary>
    Public FinmergeDecimalFormat As String = "###,###,###,###,###,##0.00"
    Public FinmergeIntegerFormat As String = "###,###,###,###,###,##0"
    ''' <summary>
    ''' Twelve decimals and no thousands grouping.
    ''' </summary>
    Public FinmergePercetnageDecimalFormat As String = "##0.000000000000"
    Public Sub BackgroundProcessBar()
        Try
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            ' ShowDialog blocks the caller until the busy form is closed.
            SplashFrom.ShowDialog()
        Catch ex As Exception

        End Try

    End Sub

End Module
