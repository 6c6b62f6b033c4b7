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
        None = 0,
        After = 0x1,
        Axis = 0x2,
        Before = 0x4,
        CustomGrid = 0x8,
        Detected = 0x10,
        FullPaint = 0x20,
        Grid = 0x40,
        Labels = 0x80,
        NoBorder = 0x100,
        Title = 0x200,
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
    public enum BorderStyle
    {
        None = 0,
        Fixed3D = 1,
        FixedSingle = 2,
    }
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
        Antialiasing = 0,
        AxesNone = 1,
        AxesOptionsDialog = 2,
        AxesSettings = 3,
        Axis2Levels = 4,
        AxisGrid = 5,
        AxisInterlaced = 6,
        AxisShowLabels = 7,
        AxisVertical = 8,
        AxisVisible = 9,
        AxisX2Levels = 10,
        AxisXGrid = 11,
        AxisXInterlaced = 12,
        AxisXShowLabels = 13,
        AxisXVertical = 14,
        AxisXVisible = 15,
        BringSeriesToFront = 16,
        Cluster = 17,
        Color = 18,
        ColorCombo = 19,
        ColorSelector = 20,
        CompactDates = 21,
        CompactDay = 22,
        CompactMonth = 23,
        CompactNone = 24,
        CompactQuarter = 25,
        CompactYear = 26,
        ContextMenuAxis = 27,
        DataGrid = 28,
        EditTitle = 29,
        ExportBitmap = 30,
        ExportData = 31,
        ExportFile = 32,
        ExportMetafile = 33,
        FillModeSolid = 34,
        FirstPredefined = 35,
        Font = 36,
        Gallery = 37,
        LegendBox = 38,
        Line = 39,
        LoadPersonalized = 40,
        MenuBar = 41,
        Options = 42,
        PageSetup = 43,
        PaletteSelector = 44,
        PointLabels = 45,
        Print = 46,
        PrintDialog = 47,
        PrintPreview = 48,
        RestoreDefaults = 49,
        Rotate = 50,
        RotateX = 51,
        RotateY = 52,
        SavePersonalized = 53,
        SendSeriesToBack = 54,
        Show3D = 55,
        ShowText = 56,
        StackedNo = 57,
        TextColor = 58,
        ToolBar = 59,
        ToolLeft = 60,
        View3D = 61,
        Zoom = 62,
        Zoom100 = 63,
        Zoom150 = 64,
        Zoom200 = 65,
        Zoom400 = 66,
    }
    public enum CommandPaintStyle
    {
        Flat = 0,
    }
    [System.Flags]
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
        Bottom = 0,
        Left = 1,
        Right = 2,
        Top = 3,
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
        PaintX = 1,
        WinForms = 2,
        Keyboard = 3,
    }
    [System.Flags]
    public enum Face
    {
        All = 0x1,
        Back = 0x2,
        Bottom = 0x4,
        Front = 0x8,
        Left = 0x10,
        LeftBorder = 0x20,
        NoDefaultBrush = 0x40,
        NoShadows = 0x80,
        NoSideBorders = 0x100,
        Right = 0x200,
        RightBorder = 0x400,
        Top = 0x800,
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
        Default = 0x40,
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
        Template = 0x40000,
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
        None = 0,
        Dimmed = 0x1,
        GlobalChange = 0x2,
        Immediate = 0x4,
        On = 0x8,
        Transition = 0x10,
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
    public enum Highlightable
    {
        No = 0,
        Unknown = 1,
        Yes = 2,
    }
    public enum HitType
    {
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
        Default = 0,
        Development = 0x1,
        Deployment = 0x2,
        All = Development | Deployment,
        a = Default,
        b = Development,
        c = Deployment,
        d = All,
    }
    public enum LicenseTypes
    {
        Expired = 0,
        Invalid = 1,
        Trial = 2,
    }
    public enum MarkerShape
    {
        None = 0,
        Circle = 1,
        Cross = 2,
        Diamond = 3,
        HorizontalLine = 4,
        InvertedTriangle = 5,
        Many = 6,
        Marble = 7,
        Picture = 8,
        Rect = 9,
        Triangle = 10,
        VerticalLine = 11,
        X = 12,
    }
    [System.Flags]
    public enum RadarOptions
    {
        Circular = 0x1,
        Clockwise = 0x2,
        Closed = 0x4,
        FillArea = 0x8,
        None2 = 0x10,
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
        None = 0,
        No = 1,
        Normal = 2,
        Stacked100 = 3,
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
        Default = 0x100,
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
        Default = 0x10,
        DoubleBuffer = 0x20,
        GetTipDrag = 0x40,
        HideZLabels = 0x80,
        Monochrome = 0x100,
        NoTextSmoothing = 0x200,
        OnlyChart = 0x400,
        PaintMarker = 0x800,
        PaintNoChart = 0x1000,
        ScrollBars = 0x2000,
        ToolTips = 0x4000,
    }
    [System.Flags]
    public enum CommandStyles
    {
        None = 0,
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
        double this[int series, int point] { get; set; }
        double this[int point] { get; set; }
        bool HasData { get; }
        bool Shared { get; set; }
    }
    public partial interface IScaleCalculator
    {
        bool HasValues();
        void a(ref double min, ref double max);
        void AdjustStep(double range, ref double step, ref double minorStep);
        double a(double value, double offset, double step, ref bool isLabel);
        double a(double value, double offset, out bool fromData, out bool showLabel, ref double previous);
        double GetStep(double value, double offset, double step, ref bool isLabel);
        double GetStep(double value, double offset, out bool fromData, out bool showLabel, ref double previous);
        string FormatValue(double value, ValueFormat format);
    }
    public enum Gallery
    {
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
        Solid = 0,
        Monochrome = 1,
        Pattern = 2,
        Gradient = 3,
    }
}
