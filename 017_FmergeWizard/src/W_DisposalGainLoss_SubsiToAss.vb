' Form whose constructor only runs the designer's component setup.
Partial Public Class W_DisposalGainLoss_SubsiToAss

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

End Class
