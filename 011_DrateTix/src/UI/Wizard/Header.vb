' Draws a white band with a bold title label at the top left and a wider, indented description
' label below it, and exposes the two label texts as the Title and Description properties.
Imports System.ComponentModel

Namespace UI.Wizard

    ''' <summary>
    ''' The band above a wizard: a bold title with a description under it.
    ''' </summary>
    Public Class Header
        Inherits System.Windows.Forms.UserControl

        Private lblTitle As New Label
        Private lblDescription As New Label

        Public Sub New()
            BackColor = Color.White
            Size = New Size(400, 64)
            ' The title label grows with its text instead of wrapping, while the description has a
            ' fixed box.
            lblTitle.AutoSize = True
            lblTitle.Location = New Point(8, 8)
            lblTitle.Font = New Font("Tahoma", 8.25!, FontStyle.Bold)
            lblDescription.Location = New Point(24, 28)
            lblDescription.Size = New Size(360, 32)
            ' With left and right anchors, the description keeps its 24-pixel indent and 16-pixel
            ' right margin as the band is resized (400 - 24 - 360 = 16).
            lblDescription.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            Controls.Add(lblTitle)
            Controls.Add(lblDescription)
        End Sub

        ''' <summary>
        ''' Neither property keeps state of its own; each reads or writes a label's Text directly.
        ''' </summary>
        <Category("Appearance")> _
        Public Property Title() As String
            Get
                Return lblTitle.Text
            End Get
            Set(ByVal value As String)
                lblTitle.Text = value
            End Set
        End Property

        <Category("Appearance")> _
        Public Property Description() As String
            Get
                Return lblDescription.Text
            End Get
            Set(ByVal value As String)
                lblDescription.Text = value
            End Set
        End Property
    End Class

End Namespace
