Imports ObreRix

Public Class HiddenMainFormTests

    ''' <summary>
    ''' A screen that builds its own main form for its error marks disposes it when the screen is
    ''' disposed, so its components and handles do not pile up.
    ''' </summary>
    <Theory>
    <InlineData(GetType(M_MainCategory))>
    <InlineData(GetType(Trx_JournalEntry))>
    Public Sub Dispose_DisposesTheHiddenMainForm(ByVal screenType As Type)
        Using New MessageBoxCloser
            Dim frm As Form = CType(Activator.CreateInstance(screenType), Form)
            Dim fMdiForm As mdiMain = screenType.GetField("fMdiForm", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance).GetValue(frm)

            frm.Dispose()

            Assert.True(fMdiForm.IsDisposed)
        End Using
    End Sub

End Class
