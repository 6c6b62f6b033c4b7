' Declares the controls of a Windows Forms wizard form as fields, along with an integer field that
' holds a code. Every control field is declared WithEvents. Assigning a control to one attaches
' any method bound to it by a Handles clause, and reassigning the field detaches those handlers
' from the previous control. Each field is Nothing until a control is assigned to it, so using it
' before then raises a NullReferenceException. Friend access lets any code in the same assembly
' reach these controls directly.
Imports System.Windows.Forms
Imports FMergeBusiness
Imports ValsaNo.ValsaNo
Imports ValsaNo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ComputationMIExchangeReservePMAcqTB
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Friend WithEvents Header1 As DrateTix.UI.Wizard.Header
    ''' <summary>
    ''' OpenFileDialog.ShowDialog returns DialogResult.OK only when the user confirms a choice, so
    ''' FileName should be read only after that result.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnlSide As System.Windows.Forms.Panel
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    ''' <summary>
    ''' Both intro fields are plain Labels, which cannot receive input focus, so any text placed in
    ''' them is for display only.
    ''' </summary>
    Friend WithEvents lblIntroText As System.Windows.Forms.Label
    Friend WithEvents lblIntroHeader As System.Windows.Forms.Label
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' Because lbldate is a Label, any date it shows is held only as a string in Text, and code
    ''' that needs a date value must parse it back.
    ''' </summary>
    Friend WithEvents lbldate As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    ''' <summary>
    ''' The group-entity and entity fields are Labels too, so they only show values and never
    ''' capture edits from the user.
    ''' </summary>
    Friend WithEvents lblGroupEntity As System.Windows.Forms.Label
    Friend WithEvents lblGroupEntityLine As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    ''' <summary>
    ''' From pnlSide down to Label43, this is the only field that is not a Label, Panel or
    ''' BlendPanel. Its value is read through the members of DrateTix.FMerge_NumberBox rather than
    ''' through a Label's Text.
    ''' </summary>
    Friend WithEvents numInvestmentCost As DrateTix.FMerge_NumberBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents BlendPanel4 As VbPowerPack.BlendPanel
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label43 As System.Windows.Forms.Label

    ''' <summary>
    ''' Integer fields start at 0 and Double fields at 0.0 when the form is created. Code that reads
    ''' them before they are assigned gets zero rather than an error, so a zero here may mean the
    ''' value was never set.
    ''' </summary>
    Private GoodWillCode As Integer
End Class
