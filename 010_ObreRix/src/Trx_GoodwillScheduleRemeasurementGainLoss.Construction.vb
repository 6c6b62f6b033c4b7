' Partial form class that creates its own journal, goodwill, gain/loss, reversal, trial-balance
' and minority-interest helper objects as fields when the form is constructed, along with a
' private main-window instance, an empty list of tab pages and a load flag that starts True. The
' constructor builds the designer controls, and disposal releases both the designer components and
' the form's own main-window instance.
Option Explicit On
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports FMergeBusiness
Imports FMergeReport.FMergeSQLReport

Partial Public Class Trx_GoodwillScheduleRemeasurementGainLoss
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer

    Private pclsJournal As New clsJournalEntry
    Private pclsTrxGoodwillScheduleMain As New clsTrxGoodwillScheduleMain
    Private pclsWAcquisitionGoodwill As New clsWAcquisitionGoodwill
    Private pclsWDisposalGainLoss As New clsWDisposalGainLoss
    Private pclsTrxReversalJournalScheduleMain As New clsTrxReversalJournalScheduleMain
    Private pclsWProcessOBTB As New clsWProcessOBTB
    Private pclsReMeasurementGainLossPreSubsi As New clsReMeasurementGainLossPreSubsi
    Private pclsReMeasureGainLossOthInvPreSubsi As New clsReMeasureGainLossOthInvPreSubsi
    Private pclsWComputationMinorityInterest As New clsWComputationMinorityInterest
    Private fMdiForm As New mdiMain
    Private colRemovedTabs As New List(Of TabPage)
    Private blnFormLoad As Boolean = True

    ''' <summary>
    ''' The main-window object is created by this form's field initializer, so the form disposes it
    ''' itself when the form's Disposed event is raised.
    ''' </summary>
    Private Sub Trx_GoodwillScheduleRemeasurementGainLoss_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    ''' <summary>
    ''' InitializeComponent must run here before any control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on explicit disposal, not from a finalizer, and
        ' only if any were created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
