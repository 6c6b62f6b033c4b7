' Declares, for a designer-generated Windows Forms form, the text boxes and labels it holds, plus
' three private numeric fields that any part of this partial class can read and write.
Imports System.Data.SqlClient
Imports MelbeTor
Imports FMergeBusiness
Imports VB = Microsoft.VisualBasic
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_PiecemealOtherInvestmentDisposal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in any part of the class attach to these controls' events.
    ''' </summary>
    Friend WithEvents txtAcquisition As DrateTix.FMerge_TextBox
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents txtDisposalGroup As DrateTix.FMerge_TextBox
    Friend WithEvents txtDisposalCompany As DrateTix.FMerge_TextBox
    Friend WithEvents txtCostofInvestment As DrateTix.FMerge_TextBox
    Friend WithEvents txtDisposalProceed As DrateTix.FMerge_TextBox
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents Label141 As System.Windows.Forms.Label

    ''' <summary>
    ''' These Integer and Double fields start at zero until code of the class sets them.
    ''' </summary>
    Private GoodWillCode As Integer
    Private numPercentage As Double
    Private numGainLossDisposal As Double


End Class
