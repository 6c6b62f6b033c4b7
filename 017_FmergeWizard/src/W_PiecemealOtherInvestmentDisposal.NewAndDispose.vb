' Holds the form's constructor, its disposal logic and the helper objects the rest of this partial
' class can use, one set per form instance.
Imports FMergeBusiness
Imports FMergeControl

Partial Public Class W_PiecemealOtherInvestmentDisposal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Private pclsWPiecemealOtherInvestmentDisposal As New clsWPiecemealOtherInvestmentDisposal()
    ''' <summary>
    ''' Field initializers run before the constructor body, so these helpers exist before
    ''' InitializeComponent builds the controls.
    ''' </summary>
    Private pclsWPiecemealAcquisitionGoodwill As New clsWPiecemealAcquisitionGoodwill()

    Private pclsWProcessOtherInvestmentTB As New clsWProcessOtherInvestmentTB()
    Private pclsWProcessOBTB As New clsWProcessOBTB()
    Private pclsJournal As New clsJournalEntry
    Private pclsPeriod As New clsPeriod
    Private pclsTrxEntity As New clsTrxEntity()
    Private pclsTrxEntityTotalShareIssued As New clsTrxEntityTotalShareIssued()
    Private pclsCommon As New clsCommon

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Skipped during finalization or when the designer created no component container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called outside the check so the base form's cleanup always runs.
        MyBase.Dispose(disposing)
    End Sub

End Class
