' Extends TextBox so forms can be filled from the keyboard alone: focus selects all existing text,
' and Enter moves to the next control as Tab would.
Imports System.ComponentModel
Public Class FMerge_TextBox
    Inherits System.Windows.Forms.TextBox

    Public Sub New()
        InitializeComponent()
    End Sub


    Enum intDataType
        [String] = 0
    End Enum
    Dim intData As Integer

    <Category("DralaNor_Custom"), DefaultValue("String")> _
    Public Property DataType() As intDataType
        Get
            Return intData
        End Get

        Set(ByVal Value As intDataType)
            intData = Value

        End Set
    End Property

    Private Sub DralaNor_TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Select all the values in it.
        If Len(Text) > 0 Then
            SelectAll()
        End If
    End Sub

    Private Sub DralaNor_TextBox_KeyDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking Enter handled stops the box acting on it, and the simulated Tab moves focus
            ' on.
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub
End Class
