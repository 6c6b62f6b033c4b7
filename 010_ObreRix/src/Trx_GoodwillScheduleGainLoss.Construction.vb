' Builds the designer components on construction, and on disposal releases them along with the
' mdiMain instance this object creates for itself.
Option Explicit On
Imports DrateTix
Imports DrateTix.FMerge_Validation
Imports FMergeBusiness
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6

Partial Public Class Trx_GoodwillScheduleGainLoss
    Inherits DrateTix.bsForm

    Private pclsJournal As New clsJournalEntry
    Private pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain
    Private pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    Private pclsWDisposalGainLoss As New clsWDisposalGainLoss

    Private fMdiForm As New mdiMain
    Private colRemovedTabs As New List(Of TabPage)
    Private blnFormLoad As Boolean = True

    ''' <summary>
    ''' Each instance creates its own mdiMain when its fields are initialized, so it disposes that
    ''' instance here once it is itself disposed.
    ''' </summary>
    Private Sub Trx_GoodwillScheduleGainLoss_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer added none, and it is released only when
        ' disposing is True.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
