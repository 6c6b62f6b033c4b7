' Designer-side half of a Windows Forms window that declares three controls, creates business
' objects along with the form, holds a dataset and a table, and frees its component container when
' disposed.
Imports FMergeBusiness.General
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_SegmentDiscontinue
    Inherits System.Windows.Forms.Form

    'Windows Form Designer ÇÔÔíåÇÊ
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents FMerge_LookUp1 As DrateTix.FMerge_LookUp

#Region "Global Variables"
    ''' <summary>
    ''' These field initializers run on construction, before the constructor body calls
    ''' InitializeComponent.
    ''' </summary>
    Dim pclsWSegmentDiscontinue As New FMergeBusiness.clsWSegmentDiscontinue
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Dim pclsError As New FMergeBusiness.clsError
    Dim lExcelDataset As DataSet
    Dim dtblSegment As DataTable
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is freed only on an explicit Dispose, not during finalization, and only if
        ' one was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
