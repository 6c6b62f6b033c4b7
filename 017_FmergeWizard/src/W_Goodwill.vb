' Declares a form that owns five business-layer objects from FMergeBusiness, created along with
' the form, plus a Double and a String working field. It also holds number boxes and labels for
' goodwill results, acquisition values, disposal values and a pre-compute goodwill figure. Its
' Dispose releases the designer component container before handing off to the base form.
Imports DrateTix.UI.Wizard
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Imports ValsaNo.clsWizExt
Imports DrateTix
Imports MelbeTor


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_Goodwill
    Inherits System.Windows.Forms.Form

#Region "Variables"
    ''' <summary>
    ''' Field initializers run when each form instance is created, before the constructor body, so
    ''' these objects exist for the form's whole lifetime.
    ''' </summary>
    Private pclsWGoodwill As New FMergeBusiness.clsWGoodwill
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Private pclsPeriod As New FMergeBusiness.clsPeriod
    Private pclsTrxGoodwillExchangeReserve As New FMergeBusiness.clsTrxGoodwillExchangeReserve
    Dim numGoodwillForexAmt As Double
    Dim strStatus As String
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only when disposing is True; the base Dispose runs in
        ' either case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents txtResultPreviousGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents txtResultTotalGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents txtResultGoodwill As DrateTix.FMerge_NumberBox
    Friend WithEvents lblResultTotalGoodwill As System.Windows.Forms.Label
    Friend WithEvents lblResultGoodwill As System.Windows.Forms.Label
    Friend WithEvents txtGoodwillBeforeCompute As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispCompute As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqCompute As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqBalance As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtAcqDebit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispCredit As DrateTix.FMerge_NumberBox
    Friend WithEvents txtDispDebit As DrateTix.FMerge_NumberBox
End Class
