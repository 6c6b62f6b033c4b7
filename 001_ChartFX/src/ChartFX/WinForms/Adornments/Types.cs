using System;

namespace ChartFX.WinForms.Adornments
{
    public enum GradientType
    {
        Angled = 0,
        BackwardDiagonal = 1,
        Diagonal1 = 2,
        ForwardDiagonal = 3,
        Horizontal = 4,
        Radial = 5,
        Vertical = 6,
        Linear = 7,
    }
    public enum ImageBorderType
    {
        Arch = 0,
        Rounded = 1,
        RoundedShadow = 2,
        Solid = 3,
        CutCorners = 4,
        Type3DExtrusion = 5,
        HighRes = 6,
    }
    public enum SimpleBorderType
    {
        None = 0,
        Bump = 1,
        Color = 2,
        Dark = 3,
        Etched = 4,
        Light = 5,
        Raised = 6,
        RaisedInner = 7,
        RaisedOuter = 8,
        Sunken = 9,
        SunkenInner = 10,
        SunkenOuter = 11,
    }
}
