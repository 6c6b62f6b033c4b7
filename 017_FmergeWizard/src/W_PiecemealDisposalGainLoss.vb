' Declares the state of a Windows Forms form split into partial-class pieces: wizard pages,
' panels, labels, an entry grid, total boxes and input controls, plus per-form business objects
' and working values. The business-object fields are built when the form is constructed.
' Everything else starts at its type default until other code sets it. The Friend WithEvents
' control fields let Handles clauses elsewhere in the class bind to whatever control each field
' currently holds.
Imports System.Data.SqlClient
Imports FmergeWizard.MainModule
Imports FMergeControl
Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_PiecemealDisposalGainLoss
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each wizard page is held in a WithEvents field, so assigning a different WizardPage object
    ''' to one of these fields moves any Handles-based event wiring to the new object.
    ''' </summary>
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    ''' <summary>
    ''' cboEntity is a lookup control held with WithEvents, so its events can be handled through
    ''' Handles clauses on this field.
    ''' </summary>
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    ''' <summary>
    ''' dgResult is the form's entry grid, declared alongside the txtTotalDebit and txtTotalCredit
    ''' boxes that follow.
    ''' </summary>
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' The credit and debit totals are held in separate text boxes, so each side can be shown or
    ''' read on its own.
    ''' </summary>
    Friend WithEvents txtTotalCredit As DrateTix.FMerge_TextBox
    Friend WithEvents txtTotalDebit As DrateTix.FMerge_TextBox
    Friend WithEvents lblTotal As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    ''' <summary>
    ''' numSharePurchase uses the custom number box type rather than a plain text box, unlike the
    ''' total fields above.
    ''' </summary>
    Friend WithEvents numSharePurchase As DrateTix.FMerge_NumberBox
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents WizardDisposalI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardDisposalII As DrateTix.UI.Wizard.WizardPage
    ''' <summary>
    ''' BlendPanel2 through BlendPanel7 are each followed by their own run of label declarations,
    ''' but declaration order alone does not set which container a label is placed in.
    ''' </summary>
    Friend WithEvents BlendPanel2 As VbPowerPack.BlendPanel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel5 As VbPowerPack.BlendPanel
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label

#Region " Declarations "

    ''' <summary>
    ''' Class-level Dim fields are Private. The business objects are made with the form, before its
    ''' controls are built.
    ''' </summary>
    Dim pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    ''' <summary>
    ''' Each of these business objects is created with New per form instance, so their state is not
    ''' shared with other instances of this form.
    ''' </summary>
    Dim pclsWPiecemealDisposalGainLoss As New FMergeBusiness.clsWPiecemealDisposalGainLoss
    Dim pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Dim pclsWProcessDisposalTB As New FMergeBusiness.clsWProcessDisposalTB
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Dim pclsJournal As New FMergeBusiness.clsJournalEntry
    Dim pclsPeriod As New FMergeBusiness.clsPeriod
    Dim pclsTrxEntityTotalShareIssued As New FMergeBusiness.clsTrxEntityTotalShareIssued
    Dim pclsWDisposalGainLoss As New FMergeBusiness.clsWDisposalGainLoss
    Dim pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve
    ''' <summary>
    ''' iGoodWillCode starts at 0 until some code assigns it, so 0 is what any read sees before
    ''' then.
    ''' </summary>
    Private iGoodWillCode As Integer
    ''' <summary>
    ''' Unlike the fields above, pclsTrialBalance has no New and stays Nothing until assigned, so
    ''' members called on it before assignment throw a NullReferenceException.
    ''' </summary>
    Dim pclsTrialBalance As FMergeBusiness.clsTrialBalance
    ''' <summary>
    ''' sImportType starts as Nothing, not an empty string, until set.
    ''' </summary>
    Dim sImportType As String

    ''' <summary>
    ''' These Double fields start at 0.0 and, being fields, keep their values between method calls
    ''' on the same form instance.
    ''' </summary>
    Dim numGoodwillAcquisition As Double
    Dim numPercentage As Double
    Dim numPostAcq As Double

    ''' <summary>
    ''' This FolderBrowserDialog field is only declared, not created, so it is Nothing until a
    ''' dialog object is assigned to it.
    ''' </summary>
    Dim form As FolderBrowserDialog
#End Region
End Class
