<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMerge_NumberBox_ext
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCalculator = New System.Windows.Forms.Button
        Me.txtNumber = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'btnCalculator
        '
        Me.btnCalculator.BackColor = System.Drawing.Color.White
        Me.btnCalculator.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnCalculator.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCalculator.Image = My.Resources.Resources.calculator_16
        Me.btnCalculator.Location = New System.Drawing.Point(173, 0)
        Me.btnCalculator.Name = "btnCalculator"
        Me.btnCalculator.Size = New System.Drawing.Size(28, 21)
        Me.btnCalculator.TabIndex = 2
        Me.btnCalculator.TabStop = False
        Me.btnCalculator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCalculator.UseVisualStyleBackColor = False
        '
        'txtNumber
        '
        Me.txtNumber.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumber.Location = New System.Drawing.Point(0, 0)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(173, 21)
        Me.txtNumber.TabIndex = 1
        '
        'DralaNor_NumberBox_ext
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.txtNumber)
        Me.Controls.Add(Me.btnCalculator)
        Me.Name = "DralaNor_NumberBox_ext"
        Me.Size = New System.Drawing.Size(201, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCalculator As System.Windows.Forms.Button
    Friend WithEvents txtNumber As System.Windows.Forms.TextBox

End Class
