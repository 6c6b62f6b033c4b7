' Partial designer half of a form deriving from bsForm, declaring its controls, the business
' objects created with it and its per-instance flags and counters; the constructor builds the
' controls through InitializeComponent.
Imports FMergeBusiness.clsData

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_InterCoDiv_Main
    Inherits bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and assigning another
    ''' control to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents cboCFExtraDivRecInvEntTranx As DrateTix.FMerge_LookUp
    Friend WithEvents lblCFExtraDivRecTranx As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivRecInvEntity As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivRecLine As System.Windows.Forms.Label
    Friend WithEvents lblCFExtraDivRec As System.Windows.Forms.Label
    Friend WithEvents chkCFExtraDivPayInvEntExRate As FMergeControl.FMerge_CheckBox
    Friend WithEvents chkCFExtraDivRecInvEntExRate As FMergeControl.FMerge_CheckBox
    Friend WithEvents chkCFExtraDivPayNCIExRate As FMergeControl.FMerge_CheckBox

    Private pclsMInterCoDivMain As New clsMInterCoDivMain
    Private pclsRpt_JournalListingBYCOA As New FMergeBusiness.clsRpt_JournalListingBYCOA

    Private mblnDirty As Modified

    Private blnNeedGenerate As Boolean = False

    Private blnLoadForm As Boolean = True

    Private ErrorProvider As New ErrorProvider

    Public iCurRow As Integer
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private sFinCode As String

    Private iDeleteDirty As Integer
    Private iClickTime As Integer
    Private blnIsOpeningYear As Boolean = False

    ''' <summary>
    ''' Field initializers, such as the New business objects and ErrorProvider, run before this
    ''' body, so they already exist when InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
