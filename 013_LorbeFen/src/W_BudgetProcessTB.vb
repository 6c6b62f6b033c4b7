' Declares a Windows Forms window's controls and the business-layer objects it works with, then
' builds and tears down the form. The constructor builds the designer controls, and Dispose
' releases the designer's component container before the base form.
Imports System
Imports System.Data
Imports DrateTix.FMerge_Utilities
Imports System.Globalization.CultureInfo
Imports FMergeBusiness.clsWProcessTB
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_BudgetProcessTB
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkMultiplePeriod As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnExport As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnImport As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnlPL As System.Windows.Forms.Panel
    Friend WithEvents rbtnCM As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnYTD As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnExportExcel As System.Windows.Forms.Button
    Friend WithEvents btnSetDefaultDir As System.Windows.Forms.Button

    ''' <summary>
    ''' Field initializers run after MyBase.New and before InitializeComponent, so each form
    ''' instance owns its own business objects.
    ''' </summary>
    Private pclsWBudgetProcessTB As New clsWBudgetProcessTB
    Private pclsWProcessOBTB As New FMergeBusiness.clsWProcessOBTB
    Private pclsCommonUseCode As New FMergeBusiness.clsCommonUseCode
    Private pclsWProcessTB As New FMergeBusiness.clsWProcessTB

    Private iImportError As Integer = 0
    Private sConsoleDefaultDir As String = ""
    ''' <summary>
    ''' Stays Nothing until assigned.
    ''' </summary>
    Private lExcelDataset As DataSet
    ''' <summary>
    ''' A class-level Dim is Private.
    ''' </summary>
    Dim ExportPath As String
    Private currentAssemblyFullName As String = ""
#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' InitializeComponent must follow the base constructor so the form exists before controls are
    ''' added to it.
    ''' </summary>
    Public Sub New()
        MyBase.New()


        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may be Nothing; disposing is False on finalizer calls, when managed objects
        ' must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs, so the base form releases its own resources either way.
        MyBase.Dispose(disposing)
    End Sub

#End Region

End Class
