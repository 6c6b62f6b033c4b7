Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Math

Partial Public Class W_NewCompany
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    ''' <summary>
    ''' Created per form instance, before InitializeComponent runs.
    ''' </summary>
    Private pclsNewCompanyWizard As New FMergeBusiness.clsNewCompanyWizard
    Private pclsEntity As New FMergeBusiness.clsEntity

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer adds none; managed cleanup is skipped when
        ' called from the finalizer.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
