' Designer-generated half of a partial Windows Forms form that declares its labels and DrateTix
' text boxes; Option Strict Off permits late binding here.
Option Strict Off
Imports FMergeBusiness
Imports FMergeControl
Imports DrateTix
Imports MelbeTor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class W_NewCompany
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblEntityID As System.Windows.Forms.Label
    Friend WithEvents lblGrpSetup As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents lets other parts of this class handle this box's events through Handles clauses.
    ''' </summary>
    Friend WithEvents txtEntityID As DrateTix.FMerge_TextBox
    Friend WithEvents lblCashFlowInfo As System.Windows.Forms.Label
    Friend WithEvents txtCompRegNo As DrateTix.FMerge_TextBox
    Friend WithEvents lblCompRegNo As System.Windows.Forms.Label

End Class
