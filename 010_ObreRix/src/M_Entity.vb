' Holds the controls and private state of an entity form, and handles how it is built and torn
' down. The constructor builds the controls through InitializeComponent. Teardown runs on two
' paths: the Disposed event releases the form's own mdiMain instance, while the Dispose override
' releases the designer component container and then hands off to the base form.
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_Entity
    Inherits bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblEntityID As System.Windows.Forms.Label
    Friend WithEvents lblEntitySign As System.Windows.Forms.Label
    Friend WithEvents lblExchangeRate As System.Windows.Forms.Label
    Friend WithEvents TabpAdvSetting As System.Windows.Forms.TabPage
    Friend WithEvents BlendPanel3 As VbPowerPack.BlendPanel
    Friend WithEvents chkDefaualtSegmentJEAsso As System.Windows.Forms.CheckBox
    Friend WithEvents lblAssoSOPF As System.Windows.Forms.Label
    Friend WithEvents lblAdvSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblSOPLAsso As System.Windows.Forms.Label
    Friend WithEvents lblAdvSetting As System.Windows.Forms.Label
    Friend WithEvents cboSOPLAsso As DrateTix.FMerge_LookUp
    Friend WithEvents cboAssoSOPF As DrateTix.FMerge_LookUp
    Friend WithEvents lblForReference As System.Windows.Forms.Label
    Friend WithEvents dtpActualAcqDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblActualAcqDate As System.Windows.Forms.Label
    Friend WithEvents txtCompRegNo As DrateTix.FMerge_TextBox
    Friend WithEvents lblCompRegNo As System.Windows.Forms.Label

    Private pclsEntity As New clsEntity
    Private sFinEntityMainCode As String
    Private sIsGroup As Boolean
    Private mblnDirty As clsData.Modified
    Private DeleteDirty As Integer
    Private iCurRow As Integer
    Private pclsJournal As New clsJournalEntry
    ''' <summary>
    ''' Each form makes its own mdiMain instance instead of reusing one, so M_Entity_Disposed must
    ''' dispose it.
    ''' </summary>
    Private fMdiForm As New mdiMain
    Private ClickTime As Integer
    ''' <summary>
    ''' These three tables are created empty along with the form, so code can use them before any
    ''' data is loaded.
    ''' </summary>
    Dim dtcustLoc As New DataTable
    Dim dtCustAsset As New DataTable
    Dim dtBusiness As New DataTable
    Private curDefaultCustLoc As Integer
    Private curDefaultCustAssets As Integer
    Private curDefaultBusiness As Integer
    Private PrevDate As Date
    Public EntityHistoryCode As Integer
    Private bSegmentChanged As Boolean = False
    Private bIsTabSelectedIndexFour As Boolean = False
    ''' <summary>
    ''' These arrays stay Nothing until they are assigned, so code must check for Nothing before
    ''' indexing them.
    ''' </summary>
    Private sBusinessData() As String
    Private sCountryData() As String
    Private sRegionData() As String

    Private Sub M_Entity_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        fMdiForm.Dispose()
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components can be Nothing when the form has no container-owned components, and this
            ' check skips the call in that case.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this runs in Finally, the base form is disposed even if components.Dispose
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
