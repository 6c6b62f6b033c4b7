' Declares part of a Windows Forms form whose constructor builds the designer controls and whose
' Dispose releases the designer component container. The form also holds two business-layer
' processing objects, a DataSet and two string fields for its other code to share.
Option Strict Off
Option Explicit On

Imports System.Threading.Thread
Imports System.Globalization.CultureInfo


Imports FMergeBusiness.clsWProcessTB
Imports FMergeBusiness.clsWProcessOBTB
Imports FMergeBusiness.clsWParameter
Imports ValsaNo.clsExcelOperation

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_ProcessTB

    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call, not from finalization, and the
        ' base form is disposed in both cases.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents pnlImportLoc As System.Windows.Forms.Panel
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button
#End Region

    ''' <summary>
    ''' VB runs these initializers right after MyBase.New and before InitializeComponent, so both
    ''' objects exist before any control is built.
    ''' </summary>
    Dim pclsWProcessTB As New FMergeBusiness.clsWProcessTB
    Dim pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB

    ''' <summary>
    ''' Stays Nothing until assigned, so readers must check it before use.
    ''' </summary>
    Dim lExcelDataset As DataSet

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations need no null check.
    ''' </summary>
    Dim sConsoleDefaultDir As String = ""
    Private currentAssemblyFullName As String = ""

End Class
