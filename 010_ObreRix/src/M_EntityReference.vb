' Designer half of a form class derived from bsForm: it declares the form's controls, the business
' objects and working state created with each instance, and the clean-up path. Construction runs
' the field initializers, then InitializeComponent. Disposal releases the designer component
' container, then the base form, and the Disposed event then disposes the owned mdiMain instance.
Imports System.Windows.Forms.Control
Imports DrateTix.FMerge_DataGridView_Ext
Imports FMergeBusiness

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class M_EntityReference
  Inherits bsForm

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' When disposing is False the call comes from finalization, so managed components are left
    ' alone; components stays Nothing if the designer added none.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    ' Runs on both paths so the base form always releases its own resources.
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents lblBusinessSegment As System.Windows.Forms.Label
  Friend WithEvents lblCustomerAssets As System.Windows.Forms.Label
  Friend WithEvents lblCustomerLocation As System.Windows.Forms.Label
  Friend WithEvents cboCurrency As DrateTix.FMerge_LookUp
  Friend WithEvents lblcur As System.Windows.Forms.Label
  Friend WithEvents lblCurrencyLine As System.Windows.Forms.Label
  Friend WithEvents lblCurrency As System.Windows.Forms.Label
  Friend WithEvents grbxCurrency As System.Windows.Forms.GroupBox
  Friend WithEvents rbtnYTDRate As System.Windows.Forms.RadioButton
  Friend WithEvents rbtnMovementRate As System.Windows.Forms.RadioButton
  Friend WithEvents lblCurrConversion As System.Windows.Forms.Label

  Private pclsMEntityReference As New FMergeBusiness.clsMEntityReference
  Private pclsEntity As New clsEntity

  Private sFinCode As String
  Private mblnDirty As FMergeBusiness.clsData.Modified
  Private iDeleteDirty As Integer
  Private iCurRow As Integer
  ''' <summary>
  ''' Each form creates its own instance and owns it; the Disposed handler below disposes it.
  ''' </summary>
  Private fMdiForm As New mdiMain
  Private iClickTime As Integer
  Private curDefaultCustLoc As Integer
  Private curDefaultCustAssets As Integer
  Private curDefaultBusiness As Integer
  Private bSegmentChanged As Boolean = False
  Private bIsTabSelectedIndexFour As Boolean = False

  Dim dtcustLoc As New DataTable
  Dim dtCustAsset As New DataTable
  Dim dtBusiness As New DataTable

  Private sBusinessData() As String
  Private sCountryData() As String
  Private sRegionData() As String

  Private Sub M_EntityReference_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
      fMdiForm.Dispose()
  End Sub

  ''' <summary>
  ''' The field initializers above have already run; InitializeComponent then creates and lays out
  ''' the WithEvents controls.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
  End Sub

End Class
