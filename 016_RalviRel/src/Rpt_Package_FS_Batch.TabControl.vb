' Part of the partial form class that holds only the form's tab control field.
Imports FMerge_Report_Include
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports System
Imports Microsoft.Reporting.WinForms
Imports Microsoft.Office.Interop

Partial Public Class Rpt_Package_FS_Batch
    Inherits bsForm
    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive this tab control's events.
    ''' </summary>
    Public WithEvents tabRptPackage As System.Windows.Forms.TabControl

End Class
