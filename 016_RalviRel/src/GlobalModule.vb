' Holds application-wide state: the splash form shown during long work, one shared error handler,
' and thousand-separated number format strings.
Imports FMergeBusiness
Imports DrateTix
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports microsoft.Office.Interop

Module GlobalModule

  Public SplashFrom As Animated
  Public gclsError As New FMergeBusiness.clsError

  Public FinmergeDecimalFormat As String = "###,###,###,###,###,##0.00"
  Public FinmergeIntegerFormat As String = "###,###,###,###,###,##0"


  ''' <summary>
  ''' ShowDialog blocks its thread until the splash closes, so the callers shown start this on a
  ''' separate thread; any exception is swallowed.
  ''' </summary>
  Public Sub BackgroundProcessBar()
    Try
      SplashFrom = New Animated
      SplashFrom.Parent = Nothing
      SplashFrom.ShowDialog()

    Catch ex As Exception

    End Try
  End Sub

End Module
