/*
 * Internal enumerations for rendering layers, redraw and fill parts, serialization and drawing
 * states, resources, palettes and license feature bits. Several flag enums name unions of their
 * own bits. Some types give two names to one value, and when a value is turned into a name, one of
 * those names is chosen.
 */
using System;

[InternalEnum]
internal enum ResourceScope
{
    Local = 0,
    Shared = 1,
}

internal enum RoundingMode
{
    Floor = 0,
    Ceiling = 1,
    /// <summary>
    /// Rounding to significant digits stops at a value equal to the bound instead of passing it.
    /// </summary>
    Inclusive = 2,
}

internal enum Alignment
{
    Near = 0,
    Far = 1,
}

internal enum Orientation2
{
    Horizontal = 1,
    Vertical = 2,
}

internal enum ClipMode
{
    Intersect = 1,
    Union = 2,
    Exclude = 3,
}

internal enum SwitchState
{
    Off = 0,
    On = 1,
}

[SerializableEnum]
[Flags]
internal enum RedrawParts
{
    [ChartFX.WinForms.Gauge.EnumFlag(true)]
    None = 0,
    Border = 1,
    Background = 2,
    Scale = 4,
    Indicator = 16,
    Label = 32,
    [ChartFX.WinForms.Gauge.EnumFlag(true)]
    All = 55,
}

/// <summary>
/// Both equals Width | Height.
/// </summary>
[Flags]
internal enum Dimension
{
    None = 0,
    Width = 1,
    Height = 2,
    Both = 3,
}

internal enum TextPlacement
{
    Inside = 0,
    Outside = 1,
    Cross = 2,
}

internal enum ClockDirection
{
    Clockwise = 0,
    CounterClockwise = 1,
}

internal enum VisibilityState
{
    Visible = 0,
    Hidden = 1,
}

internal enum ScalePlacement
{
    Inside = 0,
    Center = 1,
    Outside = 2,
}

internal enum PaletteSerializeOptions
{
    Reference = 0,
    Full = 1,
}

internal enum SerializationState
{
    Idle = 0,
    Loading = 1,
    Saving = 2,
}

[Flags]
internal enum FillParts
{
    None = 0,
    Fill = 1,
    Stroke = 2,
    Shadow = 4,
    Glow = 8,
    Reflection = 16,
}

/// <summary>
/// Although it has no Flags attribute, its values are distinct bits, and 8 is unused.
/// </summary>
internal enum ScrollFlags
{
    Horizontal = 1,
    Vertical = 2,
    Page = 4,
    Smooth = 16,
}

internal enum PathCloseMode
{
    Open = 0,
    Closed = 1,
}

internal enum DrawingState
{
    Idle = 0,
    Drawing = 1,
    Done = 2,
}

internal enum AngleMode
{
    Supplement = 0,
    Negate = 1,
}

internal enum InitializingState
{
    NotStarted = 0,
    Initializing = 1,
    Initialized = 2,
}

[Flags]
internal enum EdgeFlags
{
    None = 0,
    Top = 1,
    Bottom = 2,
    Left = 4,
    Right = 8,
    Front = 16,
    Back = 32,
}

/// <summary>
/// OutlineBold is Outline | Bold (6). All adds Shadow to give 7.
/// </summary>
[Flags]
internal enum TextEffects
{
    None = 0,
    Shadow = 1,
    Outline = 2,
    Bold = 4,
    OutlineBold = 6,
    All = 7,
}

[InternalEnum]
internal enum RenderLayer
{
    Background = 0,
    Border = 1,
    Scale = 2,
    Strip = 3,
    Tick = 4,
    Label = 5,
    Indicator = 6,
    Annotation = 7,
    Foreground = 8,
}

internal enum ColorSource
{
    Inherited = 0,
    Custom = 1,
}

[InternalEnum]
internal enum ResourceCategory
{
    Image = 0,
    Font = 1,
    Palette = 2,
    Style = 3,
    Border = 4,
    Background = 5,
    Scale = 6,
    Indicator = 7,
    Label = 8,
    Title = 9,
    Annotation = 10,
    Digital = 11,
}

internal enum RectangleStyle
{
    Square = 0,
    Rounded = 1,
}

internal enum TickShape
{
    Line = 0,
    Triangle = 1,
    Circle = 2,
    Rectangle = 3,
}

internal enum CacheMode
{
    Enabled = 0,
    Disabled = 1,
}

/// <summary>
/// There is no member for 0, so an empty combination has no name.
/// </summary>
[Flags]
internal enum AxisFlags
{
    X = 1,
    Y = 2,
    Both = 3,
}

internal enum BackgroundLayoutFlags
{
    None = 0,
    Tiled = 1,
}

[InternalEnum]
internal enum ImageLayoutMode
{
    Center = 0,
    Tile = 1,
    Stretch = 2,
}

internal enum CornerStyle
{
    Square = 0,
    Round = 1,
    Bevel = 2,
    Cut = 3,
}

internal enum GradientDirection
{
    Horizontal = 0,
    Vertical = 1,
    ForwardDiagonal = 2,
    BackwardDiagonal = 3,
}

internal enum LabelOverlap
{
    Allow = 0,
    Hide = 1,
    Stagger = 2,
}

internal enum UpdateMode
{
    Immediate = 0,
    Deferred = 1,
}

/// <summary>
/// Not marked Flags. Reserved shares its value with Feature30, and Edition1 and EditionFirst share
/// theirs with Feature20. The Edition values are whole multiples of Edition1, so from Edition3 on
/// they overlap the neighbouring feature bits rather than being single bits.
/// </summary>
internal enum LicenseFeatures
{
    Feature00 = 1,
    Feature01 = 2,
    Feature02 = 4,
    Feature03 = 8,
    Feature04 = 16,
    Feature05 = 32,
    Feature06 = 64,
    Feature07 = 128,
    Feature08 = 256,
    Feature09 = 512,
    Feature10 = 1024,
    Feature11 = 2048,
    Feature12 = 4096,
    Feature13 = 8192,
    Feature14 = 16384,
    Feature15 = 32768,
    Feature16 = 65536,
    Feature17 = 131072,
    Feature18 = 262144,
    Feature19 = 524288,
    Feature20 = 1048576,
    Feature30 = 1073741824,
    Feature24 = 16777216,
    Feature25 = 33554432,
    Feature27 = 134217728,
    Feature28 = 268435456,
    Feature29 = 536870912,
    Reserved = 1073741824,
    Edition1 = 1048576,
    EditionFirst = 1048576,
    Edition2 = 2097152,
    Edition3 = 3145728,
    Edition4 = 4194304,
    Edition5 = 5242880,
    Edition6 = 6291456,
    Edition7 = 7340032,
    Edition8 = 8388608,
    Edition9 = 9437184,
    Edition10 = 10485760,
    Edition11 = 11534336,
    Edition12 = 12582912,
}

internal enum ValueRounding
{
    None = 0,
    Round = 1,
    Truncate = 2,
}

internal enum ListOrder
{
    Ascending = 0,
    Descending = 1,
}

/// <summary>
/// Default is the same value as Settings. All and Complete are both the union of the three bits.
/// </summary>
[Flags]
internal enum FileContentFlags
{
    Settings = 1,
    Data = 2,
    Appearance = 4,
    Default = 1,
    All = 7,
    Complete = 7,
}

/// <summary>
/// Custom is -1, which sits outside the numbered range that starts at Default (0).
/// </summary>
[SerializableEnum]
internal enum PaletteKind
{
    Custom = -1,
    Default = 0,
    Palette1 = 1,
    Palette2 = 2,
    Palette3 = 3,
    Palette4 = 4,
    Palette5 = 5,
    Palette6 = 6,
    Palette7 = 7,
    Palette8 = 8,
    Palette9 = 9,
    Palette10 = 10,
    Palette11 = 11,
    Palette12 = 12,
    Palette13 = 13,
    Palette14 = 14,
    Palette15 = 15,
    Palette16 = 16,
    Palette17 = 17,
    Palette18 = 18,
    Palette19 = 19,
    /// <summary>
    /// The palette colours that elements take by what they are, apart from the numbered palettes.
    /// </summary>
    RadialCap = 20,
    Tertiary = 21,
}
