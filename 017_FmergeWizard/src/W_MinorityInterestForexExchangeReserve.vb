' Declares the designer half of a Windows Forms form: its disposal logic, its controls held as
' WithEvents fields, one instance of each business helper class, and a few numeric fields holding
' per-form state. Field initializers run before the constructor body, so every helper object
' exists before the constructor calls InitializeComponent. Controls, helpers and state fields all
' belong to one form instance and live as long as that form does.
Imports DrateTix
Imports FMergeBusiness
Imports DrateTix.UI.Wizard
Imports System.Windows.Forms
Imports DrateTix.UserMessages
Imports ValsaNo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_MinorityInterestForexExchangeReserve
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (disposing is True),
        ' because during finalization other managed objects may already be collected; components
        ' can also be Nothing, so both checks are needed to avoid a NullReferenceException.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs last and on both paths, so the form's window handle and child
        ' controls are released even when components is Nothing or disposing is False.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses. Assigning a new instance to a field moves those handlers to it. Each field stays
    ''' Nothing until it is assigned, so no code may touch it before InitializeComponent returns.
    ''' </summary>
    Friend WithEvents WizardAcquisitionII As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents dgAcquisitionI As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numAddClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents numCost As DrateTix.FMerge_NumberBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label106 As System.Windows.Forms.Label
    Friend WithEvents numAddAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numAddAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAddAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents numTBAvrRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numTBAvrDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numTBAvrCode As DrateTix.FMerge_TextBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents numTBClosingRate As DrateTix.FMerge_NumberBox
    Friend WithEvents numTBClosingDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numTBClosingCode As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqCode As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqDesc As DrateTix.FMerge_TextBox
    Friend WithEvents numAcqRate As DrateTix.FMerge_NumberBox
    Friend WithEvents lblAggregateCode2 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode2 As DrateTix.FMerge_TextBox

    ''' <summary>
    ''' Each helper is created once per form instance by a field initializer. VB runs these after
    ''' the base constructor but before the rest of New, so they are ready before
    ''' InitializeComponent and are shared by every method of the form.
    ''' </summary>
    Dim pclsWMinorityInterestForexExchangeReserve As New clsWMinorityInterestForexExchangeReserve
    Dim pclsWProcessOBTB As New clsWProcessOBTB
    Dim pclsWProcessTB As New clsWProcessTB
    Dim pclsJournal As New clsJournalEntry
    Dim pclsPeriod As New clsPeriod
    Dim pclsTrxEntity As New clsTrxEntity
    Dim pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued
    Dim pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill
    Dim pclsWMIForeignExchangeReserve As New clsWMIForeignExchangeReserve

    ''' <summary>
    ''' This field and those below are private instance state shared across the form's methods, so a
    ''' value set in one step stays visible to later steps on the same form. The Integer and Double
    ''' fields start at zero until code assigns them.
    ''' </summary>
    Dim GoodWillCode As Integer

    Dim numPercentage As Double
    Dim intMICOACode As Integer
    Dim numMIAmt As Double
    Dim numMIRate As Double
    Dim numMIForexAmt As Double

    ''' <summary>
    ''' The control fields have no initializers, so any further setup must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
