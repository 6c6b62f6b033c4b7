' Defines part of a Windows Forms window that inherits DrateTix.bsForm and declares check boxes,
' labels, panels, tab pages and an entry grid as WithEvents fields, so handlers can be bound with
' Handles clauses. Along with the controls it keeps per-form state: two business objects, a
' modification flag, an ErrorProvider, row and click counters, a code string and a list of tab
' pages. The constructor builds the controls, and Dispose releases the component container before
' the base form.
Imports FMergeBusiness

Imports ValsaNo.LangRes.ClassMod
Imports ValsaNo.LangRes.Forms.Forms_DataExtractExport_TemptSetup


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_DataExtractExport_TemptSetup
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkPrimaryIntercoCF3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryIntercoCF9 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryIntercoCF8 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryIntercoCF7 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryCFExcludeAll As System.Windows.Forms.CheckBox
    Friend WithEvents lbCFlTranxExcludeText As System.Windows.Forms.Label
    Friend WithEvents chkPrimaryIntercoCF5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryIntercoCF4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryIntercoCF2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrimaryIntercoCF1 As System.Windows.Forms.CheckBox
    Friend WithEvents pnlPrimaryCFInterco As System.Windows.Forms.Panel
    Friend WithEvents lblPrimaryCFInterCo As System.Windows.Forms.Label
    Friend WithEvents TabNTFS As System.Windows.Forms.TabPage
    Friend WithEvents bpnlNTFS As VbPowerPack.BlendPanel
    Friend WithEvents lblNTFSSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblNTFSSetting As System.Windows.Forms.Label
    Friend WithEvents dgvNTFS As DrateTix.FMerge_DataGridViewEntry
    Friend WithEvents chkNTFSSelectAll As System.Windows.Forms.CheckBox
    Friend WithEvents TabInterCo As System.Windows.Forms.TabPage
    Friend WithEvents bpnlInterCo As VbPowerPack.BlendPanel
    Friend WithEvents lblInterCoSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblInterCoSetting As System.Windows.Forms.Label
    Friend WithEvents chkInterCoExcludeGrpJr As System.Windows.Forms.CheckBox
    Friend WithEvents TabJr As System.Windows.Forms.TabPage
    Friend WithEvents bpnlJr As VbPowerPack.BlendPanel
    Friend WithEvents lblJrSettingLine As System.Windows.Forms.Label
    Friend WithEvents lblJrSetting As System.Windows.Forms.Label
    Friend WithEvents chkChangePLDivtoRE As System.Windows.Forms.CheckBox
    Friend WithEvents chkExcludeAutoReversal As System.Windows.Forms.CheckBox

#Region "Declaration"

    ''' <summary>
    ''' Both business objects are created with the form, so each form instance works on its own
    ''' pair.
    ''' </summary>
    Private pclsDataExtractExportTemptSetup As New clsDataExtractExportTemptSetup
    Private pclsDataExtractExportTemptSetupCommon As New clsDataExtractExportTemptSetupCommon
    ''' <summary>
    ''' Starts at Modified.None, so a freshly opened form reads as unmodified until something
    ''' changes this value.
    ''' </summary>
    Public mblnDirty = FMergeBusiness.clsData.Modified.None
    Private objError As New ErrorProvider
    Private iCurRow As Integer
    Private iDeleteDirty As Integer
    Private intClickTime As Integer
    Public sFinCode As String
    ''' <summary>
    ''' Starts as an empty list of tab pages owned by this form instance.
    ''' </summary>
    Dim colRemovedTabs As New List(Of TabPage)
    Dim bIsLoadForm As Boolean

#End Region

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control field is Nothing until
    ''' it does.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the container throws.
        Try
            ' The container is disposed only on an explicit Dispose call, when disposing is True,
            ' and only if it was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
