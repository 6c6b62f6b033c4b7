' Declares the controls and per-instance state of a Windows Forms wizard dialog built from four
' WizardPage steps, each set out with panels, BlendPanel headers and labels. Among the controls
' are an entity lookup with a period label, a gain lookup, a share-count number box, a
' zero-allowing checkbox, an aggregate-code filter box, two image buttons and several entry grids
' for journal, acquisition and result data. The DesignerGenerated attribute marks the class as
' maintained by the Windows Forms Designer, so designer-owned declarations can be regenerated and
' hand edits to them lost. Alongside the controls, the class holds business objects created with
' each form, plus integer and double fields that start at their zero defaults.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_PiecemealAssociatedDisposal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in the same assembly reach each control and lets Handles clauses
    ''' bind to its events; reassigning one of these fields moves those handlers from the old
    ''' control to the new one.
    ''' </summary>
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel6 As VbPowerPack.BlendPanel
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    ''' <summary>
    ''' Each wizard step is its own field, so a step and the events it raises can be addressed by
    ''' name rather than by position in the wizard.
    ''' </summary>
    Friend WithEvents WizardCOA As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel7 As VbPowerPack.BlendPanel
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label84 As System.Windows.Forms.Label
    Friend WithEvents Label85 As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents WizardProgress As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents lblResultJEHeaser As System.Windows.Forms.Label
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel8 As VbPowerPack.BlendPanel
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label86 As System.Windows.Forms.Label
    Friend WithEvents Label87 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label90 As System.Windows.Forms.Label
    ''' <summary>
    ''' The share count comes from a dedicated number box instead of a plain text box, so its value
    ''' is entered through that control rather than typed as free text.
    ''' </summary>
    Friend WithEvents numNoofshareP As DrateTix.FMerge_NumberBox
    Friend WithEvents cboGain As DrateTix.FMerge_LookUp
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents dgResult As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents WizardJournalDispI As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents WizardJournalDispII As DrateTix.UI.Wizard.WizardPage
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents dgJournalI As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents lblDispoal1Header As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel9 As VbPowerPack.BlendPanel
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents Label93 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel10 As VbPowerPack.BlendPanel
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents Label98 As System.Windows.Forms.Label
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents dgAcquisitionII As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents dgJournalII As DrateTix.FMerge_DataGridViewEntry
    ''' <summary>
    ''' The checkbox holds a Boolean state, so any code that reads it sees only checked or
    ''' unchecked, never a third value.
    ''' </summary>
    Friend WithEvents chkAllowZero As System.Windows.Forms.CheckBox
    Friend WithEvents lblFilterAggregateCode3 As System.Windows.Forms.Label
    Friend WithEvents txtAggregateCode3 As DrateTix.FMerge_TextBox
    ''' <summary>
    ''' Both buttons are ImageButton controls from VbPowerPack, the same library that supplies the
    ''' BlendPanel headers.
    ''' </summary>
    Friend WithEvents btnWorkingOne As VbPowerPack.ImageButton
    Friend WithEvents btnWorkingTwo As VbPowerPack.ImageButton

#Region "Variable Declaration"

    ''' <summary>
    ''' Each form instance creates its own business objects when it is built.
    ''' </summary>
    Private pclsWPiecemealAssociatedDisposal As New FMergeBusiness.clsWPiecemealAssociatedDisposal
    ''' <summary>
    ''' Every business field here has a New initialiser, so constructing the form builds all eleven
    ''' objects up front, and each is held for the life of the form instance.
    ''' </summary>
    Private pclsWDisposalGainLoss As New FMergeBusiness.clsWDisposalGainLoss
    Private pclsWPiecemealAcquisitionGoodwill As New FMergeBusiness.clsWPiecemealAcquisitionGoodwill
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    Private pclsTrxEntity As New FMergeBusiness.clsTrxEntity
    Private pclsWProcessAssociate As New FMergeBusiness.clsWProcessAssociate
    Private pclsWMIForeignExchangeReserve As New FMergeBusiness.clsWMIForeignExchangeReserve
    ''' <summary>
    ''' This is the only business object taken from ValsaNo instead of FMergeBusiness, so
    ''' the form depends on both assemblies.
    ''' </summary>
    Private pclsWOCIMinorityShareofProfit As New ValsaNo.clsW_OCIMinorityShareofProfit
    Private pclsWReversalJournalEntryRatio As New FMergeBusiness.clsWReversalJournalEntryRatio

    ''' <summary>
    ''' Both goodwill code fields are Integer and read 0 until assigned, so a reader cannot tell an
    ''' unassigned field from one set to 0.
    ''' </summary>
    Private GoodWillCode As Integer
    Private iFinGoodWillCode As Integer

    ''' <summary>
    ''' These two Double values start at 0.0; if either is later used as a divisor while still 0.0,
    ''' Double arithmetic yields Infinity or NaN instead of throwing.
    ''' </summary>
    Private numPercentage As Double
    Private numGainLossDisposal As Double

    ''' <summary>
    ''' These three Double values belong to the form instance rather than to a method call, so each
    ''' keeps whatever was last assigned to it across wizard steps until the form is discarded.
    ''' </summary>
    Private numdgAcquistionInvest As Double
    Private numdgJournalInvest As Double
    Private numInvestResult As Double

#End Region

End Class
