' Partial form class that supplies the constructor, disposal and the fields set up when the form
' is created: several business-object instances, an error provider, a flag that starts True, and
' three strings that start empty.
Imports FMergeBusiness

Partial Public Class Rpt_Package_FS_Batch
    Inherits DrateTix.bsForm

    'Required by the Windows Form Designer

    Private pclsRptPackageFSBatch As New clsRptPackageFSBatch
    Private pclsProfitLoss As New FMergeBusiness.clsProfitLoss
    Private pclsWComputationMinorityInterest As New FMergeBusiness.clsWComputationMinorityInterest
    Private pclsEntity As New FMergeBusiness.clsEntity
    Private pclsProofOfAssociate As New FMergeBusiness.clsProofOfAssociate
    Private pclsRptJournalTransaction_BYCOA As New FMergeBusiness.clsRptJournalTransaction_BYCOA
    Private bIsFromLoad As Boolean = True

    Private pclsRptPackageCommon As clsRptPackageCommon = New RalviRel.clsRptPackageCommon

    Private objError As New ErrorProvider
    Private sBatchName As String = ""

    Private sConsoleDefaultDir As String = ""

    Private currentAssemblyFullName As String = ""

    ''' <summary>
    ''' VB field initializers run before this body, so every field above already holds its value
    ''' when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call (disposing True), not when
            ' disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form still cleans up even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
