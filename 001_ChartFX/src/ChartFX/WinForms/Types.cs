/*
 * Declares the public value sets of the chart library. Plain enums name consecutive or listed
 * codes. [Flags] enums give most members one bit each, to be combined with | and tested with &,
 * and define some members as unions or aliases of others. The file also holds the delegates for
 * compact formulas, highlight and URL events, the event data for a clicked link, and partial
 * interfaces for data arrays, scale calculators and border adornments. Only ProcessUrlEventArgs
 * holds state: the object handed to its constructor. Renumbering a member changes what any stored
 * or combined value means.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
    public enum AdornmentElement
    {
        BackgroundColor = 0,
        Chart = 1,
        Title = 2,
    }
    /// <summary>
    /// Each member is one bit, so a set of permissions is their union (AllowDrag | Print is 0x21)
    /// and a test is (value &amp; Print) != 0. No member is 0, so an unset field of this type holds
    /// 0, which names nothing.
    /// </summary>
    [System.Flags]
    public enum AllowChanges
    {
        AllowDrag = 0x1,
        Clipboard = 0x2,
        Default = 0x4,
        Fonts = 0x8,
        Gallery = 0x10,
        Print = 0x20,
        ResizePanes = 0x40,
        Rotate = 0x80,
        SeriesGallery = 0x100,
        Titles = 0x200,
        View3D = 0x400,
    }
    public enum AxesStyle
    {
        None = 0,
        FlatFrame = 1,
        Frame3D = 2,
        Math = 3,
    }
    public enum AxisFormat
    {
        None = 0,
        Number = 1,
        Currency = 2,
        Scientific = 3,
        Percentage = 4,
        Date = 5,
        LongDate = 6,
        Time = 7,
        DateTime = 8,
    }
    [System.Flags]
    public enum AxisPaint
    {
        // The painter asks panes and X axes for Before plus the five parts and masks out the grid lines (Grid and
        // CustomGrid) and the labels, which scroll with the content.
        None = 0,
        /// <summary>
        /// The members are listed by name, not by bit. Each is one bit, so Grid | CustomGrid is
        /// 0x3, and Before stands apart at 0x8000, far above the others.
        /// </summary>
        After = 0x20,
        Axis = 0x8,
        Before = 0x8000,
        CustomGrid = 0x2,
        Detected = 0x40,
        FullPaint = 0x80,
        Grid = 0x1,
        Labels = 0x4,
        NoBorder = 0x100,
        Title = 0x10,
    }
    public enum AxisPosition
    {
        Bottom = 0,
        Far = 1,
        Left = 2,
        Near = 3,
    }
    public enum BarEvent
    {
        BestSize = 0,
        ChangeClient = 1,
        ChangeDock = 2,
        Init = 3,
        ParentVisible = 4,
        PrepareGraphics = 5,
        Repaint = 6,
        SetDoubleBuffer = 7,
        SizeChanged = 8,
        VisibleChanged = 9,
    }
    public enum BarShape
    {
        Cone = 0,
        Cylinder = 1,
        Pyramid = 2,
        Rectangle = 3,
        Square = 4,
    }
    public enum BorderEffect
    {
        None = 0,
        Dark = 1,
        Opposite = 2,
        Raised = 3,
        Shadow = 4,
    }
    /// <summary>
    /// One bit per member, from 0x1 up to 0x2000 in name order. A combined state such as Dirty |
    /// Resized is 0x808 and is tested bit by bit.
    /// </summary>
    [System.Flags]
    public enum ChartResources
    {
        AggressiveAllocation = 0x1,
        Cleared = 0x2,
        Default = 0x4,
        Dirty = 0x8,
        HasRealData = 0x10,
        HasValues = 0x20,
        InitializeHidden = 0x40,
        InterpolateHidden = 0x80,
        PointsChanged = 0x100,
        PreservedSettings = 0x200,
        RandomPending = 0x400,
        Resized = 0x800,
        SeriesChanged = 0x1000,
        ValuesChanged = 0x2000,
    }
    public enum CheckGlyph
    {
        Arrow = 0,
        Check = 1,
    }
    public enum CommandId
    {
        // FirstPredefined plus the command's index in the chart's command list, as ChartCommandHandler,
        // the options pages and the context menus count them; the ids the code does not fix sit from index 200.
        Antialiasing = 29640,
        /// <summary>
        /// Worked from the rule above: AxesNone 29504 is index 64, CompactNone 29559 is index 119
        /// and Antialiasing 29640 is index 200. The members are sorted by name, not by id, so
        /// FirstPredefined stands among them rather than first.
        /// </summary>
        AxesNone = 29504,
        AxesOptionsDialog = 29642,
        AxesSettings = 29643,
        Axis2Levels = 29644,
        AxisGrid = 29645,
        AxisInterlaced = 29646,
        AxisShowLabels = 29647,
        AxisVertical = 29648,
        AxisVisible = 29649,
        AxisX2Levels = 29650,
        AxisXGrid = 29651,
        AxisXInterlaced = 29652,
        AxisXShowLabels = 29653,
        AxisXVertical = 29654,
        AxisXVisible = 29655,
        BringSeriesToFront = 29656,
        Cluster = 29657,
        Color = 29658,
        ColorCombo = 29659,
        ColorSelector = 29660,
        CompactDates = 29661,
        CompactDay = 29560,
        CompactMonth = 29562,
        CompactNone = 29559,
        CompactQuarter = 29563,
        CompactYear = 29564,
        ContextMenuAxis = 29475,
        DataGrid = 29668,
        EditTitle = 29669,
        ExportBitmap = 29670,
        ExportData = 29671,
        ExportFile = 29672,
        ExportMetafile = 29673,
        FillModeSolid = 29508,
        FirstPredefined = 29440,
        Font = 29676,
        Gallery = 29467,
        LegendBox = 29678,
        Line = 29481,
        LoadPersonalized = 29680,
        MenuBar = 29681,
        Options = 29682,
        PageSetup = 29683,
        PaletteSelector = 29684,
        PointLabels = 29685,
        Print = 29686,
        PrintDialog = 29687,
        PrintPreview = 29688,
        RestoreDefaults = 29689,
        Rotate = 29690,
        RotateX = 29691,
        RotateY = 29692,
        SavePersonalized = 29693,
        SendSeriesToBack = 29694,
        Show3D = 29695,
        ShowText = 29696,
        StackedNo = 29501,
        TextColor = 29698,
        ToolBar = 29699,
        ToolLeft = 29540,
        View3D = 29701,
        Zoom = 29702,
        Zoom100 = 29703,
        Zoom150 = 29704,
        Zoom200 = 29705,
        Zoom400 = 29706,
    }
    [System.Flags]
    public enum CommandPaintStyle
    {
        // A style bit: the toolbar painter tests (style & Flat) (PaintXP).
        Flat = 0x1,
    }
    public enum ContentLayout
    {
        Center = 0,
        Far = 1,
        Near = 2,
        Spread = 3,
    }
    public enum DataElement
    {
        XValue = 0,
        YValue = 1,
    }
    public enum DockArea
    {
        // The order of the plot area's margins (ScaleInfoBase.GetMarginsArray, which titles index by their dock).
        Left = 0,
        Top = 1,
        Right = 2,
        Bottom = 3,
    }
    public enum DockBorder
    {
        None = 0,
        External = 1,
        Flat = 2,
        Internal = 3,
    }
    // The slot of each kind in ExtensionCollection's type lists: 1 IPaintX, 2 IMouseX, 3 IKeyboardX.
    public enum ExtensionKind
    {
        /// <summary>
        /// No member is 0, so default(ExtensionKind) is 0 and names no kind.
        /// </summary>
        PaintX = 1,
        WinForms = 2,
        Keyboard = 3,
    }
    [System.Flags]
    public enum Face
    {
        // The low 16 bits carry the BorderEffect (Engine3D.DrawFace); horizontal bars swap Right/Left with Top/Bottom.
        All = Front | Back | Right | Left | Top | Bottom,
        /// <summary>
        /// All works out to 0x10000 | 0x20000 | 0x40000 | 0x80000 | 0x100000 | 0x200000 = 0x3F0000.
        /// The option and border bits from 0x400000 up lie outside it, so a value can carry All
        /// together with them.
        /// </summary>
        Back = 0x20000,
        Bottom = 0x200000,
        Front = 0x10000,
        Left = 0x80000,
        LeftBorder = 0x2000000,
        NoDefaultBrush = 0x400000,
        NoShadows = 0x800000,
        NoSideBorders = 0x1000000,
        Right = 0x40000,
        RightBorder = 0x4000000,
        Top = 0x100000,
    }
    public enum FieldUsage
    {
        ColumnHeading = 0,
        Default = 1,
        FromValue = 2,
        KeyLabel = 3,
        Label = 4,
        NotUsed = 5,
        RowHeading = 6,
        Value = 7,
        XValue = 8,
    }
    [System.Flags]
    public enum FileContents
    {
        AxisSections = 0x1,
        ColorsAndStyles = 0x2,
        CustomElements = 0x4,
        CustomGridlinesText = 0x8,
        Data = 0x10,
        DataBind = 0x20,
        // Everything a chart file keeps but the licence; a template keeps the same without the data.
        Default = AxisSections | ColorsAndStyles | CustomElements | Data | DataBind | DockableBars | Extensions | Fonts | General | PerPointAttributes | PrinterInfo | Scale | ScrollZoomInfo | SeriesAttributes | Titles,
        /// <summary>
        /// Default is 0x13B7B7. It leaves out CustomGridlinesText, License, ReuseExtensions, Text
        /// and TitlesText, so a caller who wants them must add them with |.
        /// </summary>
        DockableBars = 0x80,
        Extensions = 0x100,
        Fonts = 0x200,
        General = 0x400,
        License = 0x800,
        PerPointAttributes = 0x1000,
        PrinterInfo = 0x2000,
        ReuseExtensions = 0x4000,
        Scale = 0x8000,
        ScrollZoomInfo = 0x10000,
        SeriesAttributes = 0x20000,
        /// <summary>
        /// Template is Default without Data and DataBind: 0x13B7B7 less 0x30 gives 0x13B787.
        /// </summary>
        Template = AxisSections | ColorsAndStyles | CustomElements | DockableBars | Extensions | Fonts | General | PerPointAttributes | PrinterInfo | Scale | ScrollZoomInfo | SeriesAttributes | Titles,
        Text = 0x80000,
        Titles = 0x100000,
        TitlesText = 0x200000,
    }
    public enum FileFormat
    {
        Binary = 0,
        BinaryTemplate = 1,
        Bitmap = 2,
        Metafile = 3,
        Text = 4,
        Xml = 5,
    }
    public enum HighlightCondition
    {
        None = 0,
        AxisValueExact = 1,
        AxisValueInRange = 2,
        GreaterThan = 3,
        LessThan = 4,
        Off = 5,
    }
    public enum HighlightEvent
    {
        Url = 0,
    }
    [System.Flags]
    public enum HighlightModes
    {
        // The low bits (0x7) are the highlight flags copied into the mode
        // (HighlightAttributes.ModeMask): Dimmed is the flag bit 0x2, 0x4 carries the Url flag.
        None = 0,
        Dimmed = 0x2,
        /// <summary>
        /// On and every bit above it lie outside the 0x7 mask, so masking a mode with 0x7 keeps
        /// only Dimmed and the flag bits below it.
        /// </summary>
        On = 0x8,
        Immediate = 0x10,
        GlobalChange = 0x20,
        Transition = 0x40,
    }
    public enum HighlightSpeed
    {
        Normal = 0,
    }
    public enum HighlightState
    {
        None = 0,
        Always = 1,
        Dimmed = 2,
        Highlighted = 3,
        Never = 4,
        Normal = 5,
    }
    public enum HighlightType
    {
        Attributes = 0,
        Axis = 1,
        AxisSection = 2,
        AxisSectionText = 3,
        AxisValue = 4,
        CustomGridLine = 5,
        Point = 6,
        Series = 7,
        SeriesPoint = 8,
        Pane = 9,
    }
    [System.Flags]
    public enum Highlightable
    {
        /// <summary>
        /// No is 0, so (value &amp; No) is 0 for every value. Test it with ==, and test Unknown or
        /// Yes with &amp;.
        /// </summary>
        No = 0,
        Unknown = 1,
        Yes = 2,
    }
    public enum HitType
    {
        /// <summary>
        /// Consecutive codes from 0 to 19 in name order; a hit test returns one of them, not a
        /// union.
        /// </summary>
        Adornment = 0,
        Background = 1,
        Between = 2,
        ClickableLink = 3,
        ClickableMarker = 4,
        Crosshair = 5,
        CustomGridLine = 6,
        DataGrid = 7,
        Default = 8,
        Highlight = 9,
        Index = 10,
        Inside = 11,
        Legend = 12,
        Page4 = 13,
        Pane = 14,
        Point = 15,
        PointLabels = 16,
        Rectangle = 17,
        Title = 18,
        Zoom = 19,
    }
    public enum ImageMode
    {
        Center = 0,
        Clipped = 1,
        Stretch = 2,
        Tile = 3,
        Watermark = 4,
    }
    public enum Interlaced
    {
        None = 0,
        Horizontal = 1,
        Vertical = 2,
    }
    public enum LayoutClientState
    {
        Layout = 0,
        LayoutPaint = 1,
        PreLayout = 2,
        PreLayoutPaint = 3,
    }
    [System.Flags]
    public enum LicenseScope
    {
        /// <summary>
        /// All is Development | Deployment, which is 0x3. The members a, b, c and d repeat the
        /// values of Default, Development, Deployment and All, so each pair names one number, and
        /// formatting such a value may give either name.
        /// </summary>
        Default = 0,
        Development = 0x1,
        Deployment = 0x2,
        All = Development | Deployment,
        a = Default,
        b = Development,
        c = Deployment,
        d = All,
    }
    [System.Flags]
    public enum LicenseTypes
    {
        // Flags (IContainerX.CheckExtension returns Expired | Invalid | Trial); a good key returns none of them.
        Expired = 0x4,
        /// <summary>
        /// Declared out of numeric order. All three flags together make 0x7, and Expired | Trial is
        /// 0x6.
        /// </summary>
        Invalid = 1,
        Trial = 2,
    }
    public enum MarkerShape
    {
        // Many cycles the series through the shapes 1 to 11; the editor lists the shapes by value.
        None = 0,
        /// <summary>
        /// Declared out of numeric order. The values run from 0 to 12 with Many at 11, so Picture
        /// (12) is the one shape above the range 1 to 11 that Many cycles through.
        /// </summary>
        Circle = 1,
        Cross = 2,
        Diamond = 3,
        HorizontalLine = 4,
        InvertedTriangle = 5,
        Many = 11,
        Marble = 6,
        Picture = 12,
        Rect = 7,
        Triangle = 8,
        VerticalLine = 9,
        X = 10,
    }
    [System.Flags]
    public enum RadarOptions
    {
        Circular = 0x1,
        Clockwise = 0x2,
        Closed = 0x4,
        FillArea = 0x8,
        /// <summary>
        /// None2 is not zero: ShowLines | Closed | Clockwise is 0x40 | 0x4 | 0x2 = 0x46.
        /// </summary>
        None2 = ShowLines | Closed | Clockwise,
        Shadows = 0x20,
        ShowLines = 0x40,
    }
    public enum RealTimeAction
    {
        Append = 0,
    }
    public enum RealTimeMode
    {
        Loop = 0,
        Scroll = 1,
    }
    public enum Shadow
    {
        None = 0,
        Fixed = 1,
    }
    public enum Stacked
    {
        /// <summary>
        /// None, No and False all equal 0, so parsing any of the three gives the same value.
        /// Formatting 0 may give any of the three names, because .NET does not fix which of several
        /// equal names ToString picks.
        /// </summary>
        None = No,
        No = 0,
        Normal = 1,
        Stacked100 = 2,
        False = No,
    }
    public enum Theme
    {
        Classic = 0,
        System = 1,
    }
    public delegate double CompactFormulaHandler(IDataArray data, int series, int startIndex, int endIndex);
    public delegate void HighlightEventHandler(object sender, HighlightEventArgs e);
    public delegate void ProcessUrlEventHandler(object sender, ProcessUrlEventArgs e);
    /// <summary>Carries the object whose link was clicked to the ProcessUrl event.</summary>
    public class ProcessUrlEventArgs : EventArgs
    {
        private readonly IUIObject uiObject;
        /// <summary>
        /// Stores the object as given, with no null check, so Object returns exactly what the
        /// raiser passed in, null included.
        /// </summary>
        public ProcessUrlEventArgs(IUIObject uiObject)
        {
            this.uiObject = uiObject;
        }
        public IUIObject Object
        {
            get { return this.uiObject; }
        }
    }
    [System.Flags]
    public enum AxisStyles
    {
        None = 0,
        AllowHalf = 0x1,
        AutoCenter = 0x2,
        AutoFirstLabel = 0x4,
        AutoLabelLayout = 0x8,
        AutoMinorStep = 0x10,
        AutoScale = 0x20,
        BreakZero = 0x40,
        Centered = 0x80,
        /// <summary>
        /// Default is AutoScale | ForceZero, which is 0x20 | 0x800 = 0x820. Any style set by a
        /// caller that starts from Default keeps both bits unless cleared with &amp; ~.
        /// </summary>
        Default = AutoScale | ForceZero,
        DetectArea = 0x200,
        FixRightAligned = 0x400,
        ForceZero = 0x800,
        GridFront = 0x1000,
        Hide = 0x2000,
        HideText = 0x4000,
        HighlightValues = 0x8000,
        IgnoreLabels = 0x10000,
        Inverted = 0x20000,
        LeftAligned = 0x40000,
        LongTick = 0x80000,
        NotClipped = 0x100000,
        Notify = 0x200000,
        RotateText = 0x400000,
        RoundStep = 0x800000,
        Show2Levels = 0x1000000,
        ShowEnds = 0x2000000,
        ShowIntermediateLogLabels = 0x4000000,
        SingleLine = 0x8000000,
        Staggered = 0x10000000,
        TextIsLabelFormat = 0x20000000,
    }
    [System.Flags]
    public enum ChartStyles
    {
        Actual3D = 0x1,
        AllowScroll = 0x2,
        Arrows3D = 0x4,
        CacheImage = 0x8,
        // Tooltips and context menus (0x40000) are on unless turned off, as the "ToolTips" and
        // "ContextMenus" entries the chart persists assume; Monochrome and ToolTips take the bits
        // those entries store (0x200, 0x20000), and crosshairs are 0x10000.
        Default = DoubleBuffer | ToolTips | 0x40000,
        /// <summary>
        /// Default works out to 0x20 | 0x20000 | 0x40000 = 0x60020. Clearing ToolTips with &amp;
        /// ~ToolTips leaves 0x40020, with the unnamed 0x40000 bit still set.
        /// </summary>
        DoubleBuffer = 0x20,
        GetTipDrag = 0x40,
        HideZLabels = 0x80,
        Monochrome = 0x200,
        NoTextSmoothing = 0x100,
        OnlyChart = 0x400,
        PaintMarker = 0x800,
        PaintNoChart = 0x1000,
        ScrollBars = 0x2000,
        ToolTips = 0x20000,
    }
    [System.Flags]
    public enum CommandStyles
    {
        None = 0,
        /// <summary>
        /// Each member is one bit. ShowTextOnly (0x40) and TextOnly (0x800) are separate bits, so
        /// setting one leaves the other unchanged.
        /// </summary>
        ChildImage = 0x1,
        Group = 0x2,
        GroupHead = 0x4,
        OwnerDraw = 0x8,
        PreferImage = 0x10,
        Selector = 0x20,
        ShowTextOnly = 0x40,
        SmartList = 0x80,
        Transposed = 0x100,
        TwoState = 0x200,
        VirtualList = 0x400,
        TextOnly = 0x800,
    }
    [System.Flags]
    public enum CustomGridLineStyles
    {
        None = 0,
        BackOnly = 0x1,
        ColorText = 0x2,
        Hide = 0x4,
        HideLine = 0x8,
        HideText = 0x10,
        OutsideText = 0x20,
        ShowValue = 0x40,
    }
    [System.Flags]
    public enum DataSourceStyles
    {
        /// <summary>
        /// No member is 0, so an empty style set formats as "0" rather than as a name, and (value
        /// &amp; X) != 0 is the only test that finds a style.
        /// </summary>
        DatesAsLabels = 0x1,
        KeepLabels = 0x2,
        KeepScale = 0x4,
        KeepSeriesLegend = 0x8,
        ReadXValues = 0x10,
        ReadYFromValues = 0x20,
        RewindBeforeReading = 0x40,
        Transpose = 0x80,
    }
    [System.Flags]
    public enum LegendBoxStyles
    {
        /// <summary>
        /// None is 0, so a cleared style set formats as "None". Each other member is one bit, and
        /// HidePartial | RightAlign is 0x5.
        /// </summary>
        None = 0,
        HidePartial = 0x1,
        NoColor = 0x2,
        RightAlign = 0x4,
        ShowMenu = 0x8,
        Wordbreak = 0x10,
    }
    [System.Flags]
    public enum RandomDataStyles
    {
        /// <summary>
        /// Disabled is 0x1. Other bits may be set alongside it, so test it with &amp; rather than
        /// comparing the whole value.
        /// </summary>
        None = 0,
        Disabled = 0x1,
        FromValues = 0x2,
        Labels = 0x4,
        NegativeValues = 0x8,
        XValues = 0x10,
    }
    public partial interface IBorderAdornment
    {
    }
    public partial interface IDataArray
    {
        /// <summary>
        /// this[series, point] reaches one value of one series, while this[point] takes a point
        /// index alone. Both can be written as well as read.
        /// </summary>
        double this[int series, int point] { get; set; }
        double this[int point] { get; set; }
        bool HasData { get; }
        bool Shared { get; set; }
    }
    public partial interface IScaleCalculator
    {
        bool HasValues();
        void AdjustRange(ref double min, ref double max);
        void AdjustStep(double range, ref double step, ref double minorStep);
        double GetTickValue(double value, double offset, double step, ref bool isLabel);
        double GetTickPosition(double value, double offset, out bool fromData, out bool showLabel, ref double previous);
        /// <summary>
        /// The two GetStep overloads take the same parameters as GetTickValue and GetTickPosition,
        /// in that order, so a calculator pairs each with its tick method.
        /// </summary>
        double GetStep(double value, double offset, double step, ref bool isLabel);
        double GetStep(double value, double offset, out bool fromData, out bool showLabel, ref double previous);
        string FormatValue(double value, ValueFormat format);
    }
    public enum Gallery
    {
        /// <summary>
        /// The values run from 0 to 20 without a gap. (Gallery)n names a gallery only for n from 0
        /// to 20, because a cast to an enum does not check its range.
        /// </summary>
        None = 0,
        Lines = 1,
        Bar = 2,
        Area = 3,
        Scatter = 4,
        Pie = 5,
        Curve = 6,
        Pareto = 7,
        Step = 8,
        HighLowClose = 9,
        Surface = 10,
        Radar = 11,
        Cube = 12,
        Doughnut = 13,
        Pyramid = 14,
        Bubble = 15,
        OpenHighLowClose = 16,
        Candlestick = 17,
        Contour = 18,
        CurveArea = 19,
        Gantt = 20,
    }
    public enum FillMode
    {
        /// <summary>
        /// Four consecutive codes from 0 to 3. Solid is 0, so it is the value of an unset field of
        /// this type.
        /// </summary>
        Solid = 0,
        Monochrome = 1,
        Pattern = 2,
        Gradient = 3,
    }
}
