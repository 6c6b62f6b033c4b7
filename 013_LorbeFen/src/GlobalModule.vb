' Module-wide state: number format patterns, one shared error object, and a splash form that
' BackgroundProcessBar creates and shows modally.
Imports DrateTix
Imports FMergeBusiness
Module GlobalModule
    Public FinmergeExRateDecimalFormat As String = "#0.0000000000000"

    ''' <summary>
    ''' Groups thousands and keeps two decimals, so 1234567.5 displays as "1,234,567.50".
    ''' </summary>
    Public FinmergeDecimalFormat As String = "###,###,###,###,###,##0.00"

    Public FinmergeIntegerFormat As String = "###,###,###,###,###,##0"

    Public gclsError As New clsError

    Public SplashFrom As Animated
    ''' <summary>
    ''' ShowDialog blocks the calling thread until the form closes, and any exception is swallowed.
    ''' </summary>
    Sub BackgroundProcessBar()
        Try
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            SplashFrom.ShowDialog()

        Catch ex As Exception

        End Try
    End Sub
End Module

''' <summary>
''' The @iReportType codes of the budget reports: 0 month, 1 quarter, 2 year.
''' </summary>
Public Enum enmBudgetReportType
    YRTOP = 0
    YRTOQ = 1
    YTD = 2
End Enum
