Namespace My.Resources
    ''' <summary>
    ''' Images of the number box. The image files are not in the project: each is a blank
    ''' placeholder of the same size.
    ''' </summary>
    Partial Friend Module Resources
        Private bmpCalculator_16 As System.Drawing.Bitmap

        Friend ReadOnly Property calculator_16() As System.Drawing.Bitmap
            Get
                If bmpCalculator_16 Is Nothing Then bmpCalculator_16 = New System.Drawing.Bitmap(16, 16)
                Return bmpCalculator_16
            End Get
        End Property
    End Module
End Namespace
