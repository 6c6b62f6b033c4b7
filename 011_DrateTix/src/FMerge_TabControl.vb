''' <summary>
''' The program's tab control. Screens' designers create it with their components container, which
''' disposes it with the screen.
''' </summary>
Public Class FMerge_TabControl
    Inherits System.Windows.Forms.TabControl

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()
        If container IsNot Nothing Then container.Add(Me)
    End Sub

    ''' <summary>
    ''' The toolbar a screen ties to its tabs; the designers leave it unset.
    ''' </summary>
    Public Property ToolBar As FMerge_Toolbar
End Class
