' Sets up the form: helper objects are created for each instance, the constructor builds the
' designer controls, and Dispose frees the designer's component container before the base form
' cleans up.
Option Strict Off
Option Explicit On
Imports FMerge.Report
Imports System
Imports RalviRel.clsTools
Imports Microsoft.VisualBasic
Imports FMergeBusiness.clsBusiness
Imports FMerge.EventLog


Partial Public Class W_NTFS_TemplateSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These initializers run after MyBase.New and before InitializeComponent.
    ''' </summary>
    Private pclsWNTFSTemplateSetup As New clsWNTFSTemplateSetup
    Private pclsMNotesTemplateSetupDetail As New clsMNotesTemplateSetupDetail
    Private pclsRptNotesReportV2 As New clsRpt_NotesReportV2
    Private pclsEntity As New FMergeBusiness.clsEntity

    Private bIsLoadForm As Boolean = True
    Private blnIsLoadForm As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit dispose, not during finalization, and only
        ' if the designer created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
