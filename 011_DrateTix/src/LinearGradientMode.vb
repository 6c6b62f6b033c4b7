''' <summary>
''' Direction of the two-colour fill that the themed controls (FMerge_Panel, FMerge_CheckBoxThm)
''' paint from BackColor to BackColor2.
''' </summary>
Public Enum LinearGradientMode
    Horizontal = 0
    Vertical = 1
    ForwardDiagonal = 2
    BackwardDiagonal = 3
End Enum
