' Windows form whose fields create business-layer helper objects with each instance, and hold an
' import error count, a public default directory, a public Excel dataset and the designer
' component container that is released on dispose.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ProcessAssociateTB
    Inherits System.Windows.Forms.Form

    Private pclsWProcessAssociateTB As New FMergeBusiness.clsWProcessAssociateTB
    Public pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    Private iImportError As Integer = 0
    Private pclsJournal As New FMergeBusiness.clsJournalEntry
    Public sConsoleDefaultDir As String = ""
    Public lExcelDataset As DataSet
    Private currentAssemblyFullName As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is true, not on the finalizer path; the base
        ' form is disposed in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnSetDefaultDir As Button
End Class
