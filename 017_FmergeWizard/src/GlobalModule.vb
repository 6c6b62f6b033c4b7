' Holds application-wide shared state: one error object and the last Animated form shown modally
' by BackgroundProcessBar.
Option Strict Off
Option Explicit On
Imports System.text
Imports System.Object
Imports WizardFinMerge.FmergeWizardBO
Imports FMergeBusiness
Module GlobalModule
    
    Public gclsError As New clsError

    Public SplashFrom As Animated


    Public Sub BackgroundProcessBar()
        Try
            SplashFrom = New Animated
            SplashFrom.Parent = Nothing
            ' ShowDialog blocks the calling thread until the form closes, so this sub returns only
            ' then.
            SplashFrom.ShowDialog()
        Catch ex As Exception

        End Try
    End Sub
End Module
