' Partial Windows Form that creates one instance of each of several business-layer classes per
' form and frees its designer component container on disposal.
Imports DrateTix.UI.Wizard


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ProcessAssociateDisposal
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is disposed only on an explicit Dispose call, not during finalization, and
        ' the check skips it when no component was ever added.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the form's own handle and controls are still
        ' released.
        MyBase.Dispose(disposing)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Field initializers run before the constructor body, so every business object here exists
    ''' before InitializeComponent is called.
    ''' </summary>
    Private pclsWProcessAssociateDisposal As New FMergeBusiness.clsWProcessAssociateDisposal
    Private pclsWProcessAssociateTB As New FMergeBusiness.clsWProcessAssociateTB
    Private pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private sStatus As String = ""
    Private pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve
    Private pclsWProcessAssociate As New FMergeBusiness.clsWProcessAssociate

    Private pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Private pclsTrxEntityTotalShareIssued As New FMergeBusiness.clsTrxEntityTotalShareIssued
    Private pclsTrxMIAsscociatesSchedule As New FMergeBusiness.clsTrxMIAsscociatesSchedule
    Private pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Private pclsTrxReversalJournalReminder As New FMergeBusiness.clsTrxReversalJournalReminder
    Private sConsoleDefaultDir As String = ""

    ''' <summary>
    ''' Public with no initializer, so it stays Nothing until a caller assigns it.
    ''' </summary>
    Public lExcelDataset As DataSet
    Private currentAssemblyFullName As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
