' Declares the goodwill schedule form's state: business objects created with each instance, its
' own mdiMain instance that is disposed when the form is, a list of TabPage objects, and a load
' flag that starts True.
Imports FMergeBusiness

Partial Public Class Trx_GoodwillScheduleMain
    Inherits bsForm

    'Required by the Windows Form Designer

    Private pclsJournal As clsJournalEntry = New clsJournalEntry
    Private pclsTrxGoodwillScheduleMain As clsTrxGoodwillScheduleMain = New clsTrxGoodwillScheduleMain
    Private pclsWAcquisitionGoodwill As clsWAcquisitionGoodwill = New clsWAcquisitionGoodwill
    Private pclsWDisposalGainLoss As clsWDisposalGainLoss = New clsWDisposalGainLoss
    Private fMdiForm As mdiMain = New mdiMain
    Dim colRemovedTabs As New List(Of TabPage)
    Private blnFormLoad As Boolean = True

    Private Sub Trx_GoodwillScheduleMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' The mdiMain is created by this form's field initializer, so the form releases it here.
        fMdiForm.Dispose()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skips cleanup when not disposing explicitly, or when the designer created no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
