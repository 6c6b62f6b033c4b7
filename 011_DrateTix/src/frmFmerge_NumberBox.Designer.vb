<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFmerge_NumberBox
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BlendPanel1 = New VbPowerPack.BlendPanel
        Me.txtCalculator = New System.Windows.Forms.TextBox
        Me.pnCalculator = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnSix = New System.Windows.Forms.Button
        Me.btnTwo = New System.Windows.Forms.Button
        Me.btnEqual = New System.Windows.Forms.Button
        Me.btnEight = New System.Windows.Forms.Button
        Me.btnNegative = New System.Windows.Forms.Button
        Me.btnZero = New System.Windows.Forms.Button
        Me.btnPlus = New System.Windows.Forms.Button
        Me.btnPoint = New System.Windows.Forms.Button
        Me.btnFour = New System.Windows.Forms.Button
        Me.btnTime = New System.Windows.Forms.Button
        Me.btnBackspace = New System.Windows.Forms.Button
        Me.btnSeven = New System.Windows.Forms.Button
        Me.btnNine = New System.Windows.Forms.Button
        Me.btnDivide = New System.Windows.Forms.Button
        Me.btnMinus = New System.Windows.Forms.Button
        Me.btnThree = New System.Windows.Forms.Button
        Me.btnOne = New System.Windows.Forms.Button
        Me.btnFive = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.BlendPanel1.SuspendLayout()
        Me.pnCalculator.SuspendLayout()
        Me.SuspendLayout()
        '
        'BlendPanel1
        '
        Me.BlendPanel1.Blend = New VbPowerPack.BlendFill(VbPowerPack.BlendStyle.Vertical, System.Drawing.Color.Snow, System.Drawing.Color.White)
        Me.BlendPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BlendPanel1.Controls.Add(Me.txtCalculator)
        Me.BlendPanel1.Controls.Add(Me.pnCalculator)
        Me.BlendPanel1.Controls.Add(Me.btnSix)
        Me.BlendPanel1.Controls.Add(Me.btnTwo)
        Me.BlendPanel1.Controls.Add(Me.btnEqual)
        Me.BlendPanel1.Controls.Add(Me.btnEight)
        Me.BlendPanel1.Controls.Add(Me.btnNegative)
        Me.BlendPanel1.Controls.Add(Me.btnZero)
        Me.BlendPanel1.Controls.Add(Me.btnPlus)
        Me.BlendPanel1.Controls.Add(Me.btnPoint)
        Me.BlendPanel1.Controls.Add(Me.btnFour)
        Me.BlendPanel1.Controls.Add(Me.btnTime)
        Me.BlendPanel1.Controls.Add(Me.btnBackspace)
        Me.BlendPanel1.Controls.Add(Me.btnSeven)
        Me.BlendPanel1.Controls.Add(Me.btnNine)
        Me.BlendPanel1.Controls.Add(Me.btnDivide)
        Me.BlendPanel1.Controls.Add(Me.btnMinus)
        Me.BlendPanel1.Controls.Add(Me.btnThree)
        Me.BlendPanel1.Controls.Add(Me.btnOne)
        Me.BlendPanel1.Controls.Add(Me.btnFive)
        Me.BlendPanel1.Controls.Add(Me.btnClear)
        Me.BlendPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlendPanel1.Location = New System.Drawing.Point(0, 0)
        Me.BlendPanel1.Name = "BlendPanel1"
        Me.BlendPanel1.Size = New System.Drawing.Size(176, 197)
        Me.BlendPanel1.TabIndex = 21
        '
        'txtCalculator
        '
        Me.txtCalculator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalculator.Location = New System.Drawing.Point(8, 25)
        Me.txtCalculator.MaxLength = 20
        Me.txtCalculator.Name = "txtCalculator"
        Me.txtCalculator.Size = New System.Drawing.Size(163, 21)
        Me.txtCalculator.TabIndex = 1
        Me.txtCalculator.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnCalculator
        '
        Me.pnCalculator.BackColor = System.Drawing.Color.Transparent
        Me.pnCalculator.Controls.Add(Me.btnClose)
        Me.pnCalculator.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnCalculator.Location = New System.Drawing.Point(0, 0)
        Me.pnCalculator.Name = "pnCalculator"
        Me.pnCalculator.Size = New System.Drawing.Size(174, 19)
        Me.pnCalculator.TabIndex = 1
        '
        'btnClose
        '
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnClose.Location = New System.Drawing.Point(151, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(23, 19)
        Me.btnClose.TabIndex = 21
        Me.btnClose.Text = "X"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSix
        '
        Me.btnSix.Location = New System.Drawing.Point(96, 110)
        Me.btnSix.Name = "btnSix"
        Me.btnSix.Size = New System.Drawing.Size(32, 22)
        Me.btnSix.TabIndex = 10
        Me.btnSix.Text = "6"
        Me.btnSix.UseVisualStyleBackColor = True
        '
        'btnTwo
        '
        Me.btnTwo.Location = New System.Drawing.Point(58, 139)
        Me.btnTwo.Name = "btnTwo"
        Me.btnTwo.Size = New System.Drawing.Size(32, 22)
        Me.btnTwo.TabIndex = 13
        Me.btnTwo.Text = "2"
        Me.btnTwo.UseVisualStyleBackColor = True
        '
        'btnEqual
        '
        Me.btnEqual.ForeColor = System.Drawing.Color.Red
        Me.btnEqual.Location = New System.Drawing.Point(139, 167)
        Me.btnEqual.Name = "btnEqual"
        Me.btnEqual.Size = New System.Drawing.Size(32, 22)
        Me.btnEqual.TabIndex = 20
        Me.btnEqual.Text = "="
        Me.btnEqual.UseVisualStyleBackColor = True
        '
        'btnEight
        '
        Me.btnEight.Location = New System.Drawing.Point(58, 81)
        Me.btnEight.Name = "btnEight"
        Me.btnEight.Size = New System.Drawing.Size(32, 22)
        Me.btnEight.TabIndex = 5
        Me.btnEight.Text = "8"
        Me.btnEight.UseVisualStyleBackColor = True
        '
        'btnNegative
        '
        Me.btnNegative.Location = New System.Drawing.Point(58, 166)
        Me.btnNegative.Name = "btnNegative"
        Me.btnNegative.Size = New System.Drawing.Size(32, 22)
        Me.btnNegative.TabIndex = 17
        Me.btnNegative.Text = "+/-"
        Me.btnNegative.UseVisualStyleBackColor = True
        '
        'btnZero
        '
        Me.btnZero.Location = New System.Drawing.Point(20, 167)
        Me.btnZero.Name = "btnZero"
        Me.btnZero.Size = New System.Drawing.Size(32, 22)
        Me.btnZero.TabIndex = 16
        Me.btnZero.Text = "0"
        Me.btnZero.UseVisualStyleBackColor = True
        '
        'btnPlus
        '
        Me.btnPlus.ForeColor = System.Drawing.Color.Red
        Me.btnPlus.Location = New System.Drawing.Point(139, 139)
        Me.btnPlus.Name = "btnPlus"
        Me.btnPlus.Size = New System.Drawing.Size(32, 22)
        Me.btnPlus.TabIndex = 19
        Me.btnPlus.Text = "+"
        Me.btnPlus.UseVisualStyleBackColor = True
        '
        'btnPoint
        '
        Me.btnPoint.Location = New System.Drawing.Point(96, 166)
        Me.btnPoint.Name = "btnPoint"
        Me.btnPoint.Size = New System.Drawing.Size(32, 22)
        Me.btnPoint.TabIndex = 18
        Me.btnPoint.Text = "."
        Me.btnPoint.UseVisualStyleBackColor = True
        '
        'btnFour
        '
        Me.btnFour.Location = New System.Drawing.Point(20, 110)
        Me.btnFour.Name = "btnFour"
        Me.btnFour.Size = New System.Drawing.Size(32, 22)
        Me.btnFour.TabIndex = 8
        Me.btnFour.Text = "4"
        Me.btnFour.UseVisualStyleBackColor = True
        '
        'btnTime
        '
        Me.btnTime.ForeColor = System.Drawing.Color.Red
        Me.btnTime.Location = New System.Drawing.Point(139, 81)
        Me.btnTime.Name = "btnTime"
        Me.btnTime.Size = New System.Drawing.Size(32, 22)
        Me.btnTime.TabIndex = 11
        Me.btnTime.Text = "*"
        Me.btnTime.UseVisualStyleBackColor = True
        '
        'btnBackspace
        '
        Me.btnBackspace.Location = New System.Drawing.Point(20, 52)
        Me.btnBackspace.Name = "btnBackspace"
        Me.btnBackspace.Size = New System.Drawing.Size(69, 23)
        Me.btnBackspace.TabIndex = 2
        Me.btnBackspace.Text = "Backspace"
        Me.btnBackspace.UseVisualStyleBackColor = True
        '
        'btnSeven
        '
        Me.btnSeven.Location = New System.Drawing.Point(20, 81)
        Me.btnSeven.Name = "btnSeven"
        Me.btnSeven.Size = New System.Drawing.Size(32, 22)
        Me.btnSeven.TabIndex = 4
        Me.btnSeven.Text = "7"
        Me.btnSeven.UseVisualStyleBackColor = True
        '
        'btnNine
        '
        Me.btnNine.Location = New System.Drawing.Point(96, 81)
        Me.btnNine.Name = "btnNine"
        Me.btnNine.Size = New System.Drawing.Size(32, 22)
        Me.btnNine.TabIndex = 6
        Me.btnNine.Text = "9"
        Me.btnNine.UseVisualStyleBackColor = True
        '
        'btnDivide
        '
        Me.btnDivide.ForeColor = System.Drawing.Color.Red
        Me.btnDivide.Location = New System.Drawing.Point(139, 53)
        Me.btnDivide.Name = "btnDivide"
        Me.btnDivide.Size = New System.Drawing.Size(32, 22)
        Me.btnDivide.TabIndex = 7
        Me.btnDivide.Text = "/"
        Me.btnDivide.UseVisualStyleBackColor = True
        '
        'btnMinus
        '
        Me.btnMinus.ForeColor = System.Drawing.Color.Red
        Me.btnMinus.Location = New System.Drawing.Point(139, 110)
        Me.btnMinus.Name = "btnMinus"
        Me.btnMinus.Size = New System.Drawing.Size(32, 22)
        Me.btnMinus.TabIndex = 15
        Me.btnMinus.Text = "-"
        Me.btnMinus.UseVisualStyleBackColor = True
        '
        'btnThree
        '
        Me.btnThree.Location = New System.Drawing.Point(95, 138)
        Me.btnThree.Name = "btnThree"
        Me.btnThree.Size = New System.Drawing.Size(32, 22)
        Me.btnThree.TabIndex = 14
        Me.btnThree.Text = "3"
        Me.btnThree.UseVisualStyleBackColor = True
        '
        'btnOne
        '
        Me.btnOne.Location = New System.Drawing.Point(20, 138)
        Me.btnOne.Name = "btnOne"
        Me.btnOne.Size = New System.Drawing.Size(32, 22)
        Me.btnOne.TabIndex = 12
        Me.btnOne.Text = "1"
        Me.btnOne.UseVisualStyleBackColor = True
        '
        'btnFive
        '
        Me.btnFive.Location = New System.Drawing.Point(58, 110)
        Me.btnFive.Name = "btnFive"
        Me.btnFive.Size = New System.Drawing.Size(32, 22)
        Me.btnFive.TabIndex = 9
        Me.btnFive.Text = "5"
        Me.btnFive.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(95, 52)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(32, 23)
        Me.btnClear.TabIndex = 3
        Me.btnClear.Text = "C"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'frmFmerge_NumberBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(176, 197)
        Me.Controls.Add(Me.BlendPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFmerge_NumberBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmFmerge_NumberBox"
        Me.BlendPanel1.ResumeLayout(False)
        Me.BlendPanel1.PerformLayout()
        Me.pnCalculator.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCalculator As System.Windows.Forms.TextBox
    Friend WithEvents pnCalculator As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnBackspace As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnSeven As System.Windows.Forms.Button
    Friend WithEvents btnEight As System.Windows.Forms.Button
    Friend WithEvents btnTwo As System.Windows.Forms.Button
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents btnFive As System.Windows.Forms.Button
    Friend WithEvents btnNine As System.Windows.Forms.Button
    Friend WithEvents btnNegative As System.Windows.Forms.Button
    Friend WithEvents btnFour As System.Windows.Forms.Button
    Friend WithEvents btnOne As System.Windows.Forms.Button
    Friend WithEvents btnDivide As System.Windows.Forms.Button
    Friend WithEvents btnZero As System.Windows.Forms.Button
    Friend WithEvents btnSix As System.Windows.Forms.Button
    Friend WithEvents btnPoint As System.Windows.Forms.Button
    Friend WithEvents btnThree As System.Windows.Forms.Button
    Friend WithEvents btnMinus As System.Windows.Forms.Button
    Friend WithEvents btnPlus As System.Windows.Forms.Button
    Friend WithEvents btnEqual As System.Windows.Forms.Button
    Friend WithEvents BlendPanel1 As VbPowerPack.BlendPanel
End Class
