''' <summary>
''' Presses OK on the message boxes the code shows where there is no licence file or database,
''' so that a test goes on as a user would; given an answer, it gives that answer instead.
''' Shown tells whether a message box came up.
''' </summary>
Friend Class MessageBoxCloser
    Implements IDisposable

    Private WithEvents tmrClose As New Timer With {.Interval = 100}
    Private ReadOnly dlgAnswer As DialogResult
    Public Property Shown As Boolean

    Public Sub New(Optional ByVal dlgAnswer As DialogResult = DialogResult.None)
        Me.dlgAnswer = dlgAnswer
        tmrClose.Start()
    End Sub

    Private Sub tmrClose_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrClose.Tick
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.GetType.Name <> "MessageBoxForm" Then Continue For
            Shown = True
            If dlgAnswer = DialogResult.None Then frm.Close() Else frm.DialogResult = dlgAnswer
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmrClose.Dispose()
    End Sub
End Class
