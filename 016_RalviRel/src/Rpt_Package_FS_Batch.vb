' Declares the controls and state fields of a Windows Forms form derived from bsForm, marked
' DesignerGenerated so the form designer maintains these declarations. Every control is a
' WithEvents field, which lets methods anywhere in the partial class bind to its events through
' Handles clauses. The layout centres on seventeen numbered tab pages, Tab00 through Tab16, each
' paired with a BlendPanel of the same number. Batch, entity and group lookups, file name and
' affix text boxes, a details grid and file and folder dialogs sit alongside them. Three private
' fields at the end hold modification and copy flags and the last message-box answer.
Imports VB = Microsoft.VisualBasic
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Rpt_Package_FS_Batch
    Inherits bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new instance to one detaches any
    ''' Handles-bound handlers from the old object and attaches them to the new one, so designer
    ''' code can reassign them without manual wiring.
    ''' </summary>
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chkDoNotRemove As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Both dialogs are declared here as components, but nothing in this declaration creates them,
    ''' so they stay Nothing until designer initialisation assigns them.
    ''' </summary>
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblBatch As System.Windows.Forms.Label
    Friend WithEvents cboBatch As DrateTix.FMerge_LookUp
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtImportLocation As DrateTix.FMerge_TextBox
    Friend WithEvents lblDirectory As System.Windows.Forms.Label
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetailLine As System.Windows.Forms.Label
    Friend WithEvents chkShowAll As System.Windows.Forms.CheckBox
    Friend WithEvents lblDetail As System.Windows.Forms.Label
    Friend WithEvents dgvDetails As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents txtFileName As DrateTix.FMerge_TextBox
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents chkDefaultName As System.Windows.Forms.CheckBox
    Friend WithEvents txtSuffix As DrateTix.FMerge_TextBox
    Friend WithEvents lblSuffix As System.Windows.Forms.Label
    Friend WithEvents cboEntity As DrateTix.FMerge_LookUp
    Friend WithEvents cboGroup As DrateTix.FMerge_LookUp
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblEntity As System.Windows.Forms.Label
    Friend WithEvents txtPrefix As DrateTix.FMerge_TextBox
    Friend WithEvents lblPrefix As System.Windows.Forms.Label
    ''' <summary>
    ''' Tab pages and blend panels are numbered 00 to 16 in matching pairs. A change to the tab
    ''' count needs a paired TabPage and BlendPanel field, or the numbering no longer lines up.
    ''' </summary>
    Friend WithEvents Tab00 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab00 As VbPowerPack.BlendPanel
    Friend WithEvents Tab01 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab01 As VbPowerPack.BlendPanel
    Friend WithEvents Tab02 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab02 As VbPowerPack.BlendPanel
    Friend WithEvents Tab03 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab03 As VbPowerPack.BlendPanel
    Friend WithEvents Tab04 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab04 As VbPowerPack.BlendPanel
    Friend WithEvents Tab05 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab05 As VbPowerPack.BlendPanel
    Friend WithEvents Tab06 As System.Windows.Forms.TabPage
    Friend WithEvents Tab07 As System.Windows.Forms.TabPage
    Friend WithEvents Tab08 As System.Windows.Forms.TabPage
    Friend WithEvents Tab09 As System.Windows.Forms.TabPage
    Friend WithEvents Tab10 As System.Windows.Forms.TabPage
    Friend WithEvents Tab11 As System.Windows.Forms.TabPage
    Friend WithEvents Tab12 As System.Windows.Forms.TabPage
    Friend WithEvents Tab13 As System.Windows.Forms.TabPage
    Friend WithEvents Tab14 As System.Windows.Forms.TabPage
    Friend WithEvents Tab15 As System.Windows.Forms.TabPage
    Friend WithEvents Tab16 As System.Windows.Forms.TabPage
    Friend WithEvents bpnlTab06 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab07 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab08 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab09 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab10 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab11 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab12 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab13 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab14 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab15 As VbPowerPack.BlendPanel
    Friend WithEvents bpnlTab16 As VbPowerPack.BlendPanel
    Friend WithEvents chkCustomDetailTotalOnly1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblFilterOptionLine1 As System.Windows.Forms.Label
    Friend WithEvents lblReportTypeLine1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Title labels exist only for tabs 09 through 16. Tab 09 has a title without a matching
    ''' TitleLine label, while tabs 10 to 16 have both.
    ''' </summary>
    Friend WithEvents lblTab09Title As System.Windows.Forms.Label
    Friend WithEvents lblTab10TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab10Title As System.Windows.Forms.Label
    Friend WithEvents lblTab11TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab11Title As System.Windows.Forms.Label
    Friend WithEvents lblTab12TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab12Title As System.Windows.Forms.Label
    Friend WithEvents lblTab13TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab13Title As System.Windows.Forms.Label
    Friend WithEvents lblTab14TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab14Title As System.Windows.Forms.Label
    Friend WithEvents lblTab15TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab15Title As System.Windows.Forms.Label
    Friend WithEvents lblTab16TitleLine As System.Windows.Forms.Label
    Friend WithEvents lblTab16Title As System.Windows.Forms.Label
    ''' <summary>
    ''' Field order carries no meaning in VB, so these buttons can sit after the tab labels without
    ''' affecting layout or tab order.
    ''' </summary>
    Friend WithEvents btnGeneratePrefix As System.Windows.Forms.Button
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button


    ''' <summary>
    ''' A class-level Dim is Private, so this field and the ones below can be reached only from this
    ''' class's own partial files. This flag is typed clsData.Modified, unlike the plain Boolean
    ''' blnDirty below, and the two are separate fields that nothing here keeps in step.
    ''' </summary>
    Dim mblnDirty As clsData.Modified


    ''' <summary>
    ''' Both Boolean flags start False when the form is constructed.
    ''' </summary>
    Dim blnDirty As Boolean
    Dim blnCopy As Boolean
    ''' <summary>
    ''' Despite its lng prefix, this holds a MsgBoxResult enum. It starts at 0, which matches no
    ''' named MsgBoxResult member, so it cannot be mistaken for an answer until one is stored.
    ''' </summary>
    Dim lngMessage As MsgBoxResult

End Class
