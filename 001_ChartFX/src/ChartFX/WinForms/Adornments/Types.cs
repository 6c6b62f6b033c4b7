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
    // ImageBorder keeps a table indexed by these values (0 to 19, without gaps) in which the
    // variants of Arch (3 to 5), Solid (7 to 13) and Rounded (17 to 19) load their family's images.
    public enum ImageBorderType
    {
        CutCorners = 0,
        HighRes = 1,
        Arch = 2,
        Arch2 = 3,
        Arch3 = 4,
        Arch4 = 5,
        Solid = 6,
        Solid2 = 7,
        Solid3 = 8,
        Solid4 = 9,
        Solid5 = 10,
        Solid6 = 11,
        Solid7 = 12,
        Solid8 = 13,
        Type3DExtrusion = 14,
        Type3DExtrusion2 = 15,
        Rounded = 16,
        RoundedShadow = 17,
        Rounded2 = 18,
        Rounded3 = 19,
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
