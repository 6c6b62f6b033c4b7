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
    public sealed class GalleryAttribute : System.Attribute
    {
    }
    public enum AdornmentElement
    {
        BackgroundColor = 0,
        Chart = 1,
        Title = 2,
    }
    public class AdornmentLayout
    {
    }
    [System.Flags]
    public enum AllowChanges
    {
        AllowDrag = 0,
        Clipboard = 1,
        Default = 2,
        Fonts = 3,
        Gallery = 4,
        Print = 5,
        ResizePanes = 6,
        Rotate = 7,
        SeriesGallery = 8,
        Titles = 9,
        View3D = 10,
    }
    public class Attributes3D
    {
    }
    public enum AxesStyle
    {
        None = 0,
        FlatFrame = 1,
        Frame3D = 2,
        Math = 3,
    }
    public class AxisEventArgs
    {
    }
    public enum AxisFormat
    {
        None = 0,
        Currency = 1,
        Date = 2,
        DateTime = 3,
        LongDate = 4,
        Number = 5,
        Percentage = 6,
        Scientific = 7,
        Time = 8,
    }
    public class AxisLabelEventArgs
    {
    }
    [System.Flags]
    public enum AxisPaint
    {
        None = 0,
        After = 1,
        Axis = 2,
        Before = 3,
        CustomGrid = 4,
        Detected = 5,
        FullPaint = 6,
        Grid = 7,
        Labels = 8,
        NoBorder = 9,
        Title = 10,
    }
    public class AxisPaintInfo
    {
    }
    public enum AxisPosition
    {
        Bottom = 0,
        Far = 1,
        Left = 2,
        Near = 3,
    }
    public class AxisSection
    {
    }
    public class AxisSectionBase
    {
    }
    public class AxisSectionCollection
    {
    }
    public class AxisXCollection
    {
    }
    public class AxisYCollection
    {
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
    public class BarLayoutEventArgs
    {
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
    public class BorderPaintState
    {
    }
    public class BorderRegion
    {
        // statics: @as, a0, a1, a2, a3, a4, a5, a6, al, am, an, ao, ap, aq, ar, at, au, av, aw, ax, ay, az, Bottom, BottomLeft, BottomRight, c, Center, CenterLeft, CenterRight, g, Left, OuterBottomLeft, OuterBottomRight, OuterTopLeft, OuterTopRight, Right, Top, TopLeft, TopRight
    }
    public class BorderSegment
    {
    }
    public enum BorderStyle
    {
        None = 0,
    }
    public class CellAttributesCollection
    {
    }
    public class CellStyle
    {
    }
    public class ChangedByUserEventArgs
    {
    }
    public class ChartDefaults
    {
        // statics: a, b, c, d, e, Extensions, g, h, i, k, l, m, o, p, q, r
    }
    public class ChartPane
    {
    }
    [System.Flags]
    public enum ChartResources
    {
        AggressiveAllocation = 0,
        Cleared = 1,
        Default = 2,
        Dirty = 3,
        HasRealData = 4,
        HasValues = 5,
        InitializeHidden = 6,
        InterpolateHidden = 7,
        PointsChanged = 8,
        PreservedSettings = 9,
        RandomPending = 10,
        Resized = 11,
        SeriesChanged = 12,
        ValuesChanged = 13,
    }
    public enum CheckGlyph
    {
        Arrow = 0,
        Check = 1,
    }
    public class ColorBlender
    {
    }
    public class Command
    {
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
    public class CommandPaint
    {
    }
    public enum CommandPaintStyle
    {
        Flat = 0,
    }
    [System.Flags]
    public enum CommandStates
    {
        Checked = 0,
        Default = 1,
        Disabled = 2,
        Hidden = 3,
        Selector = 4,
    }
    public class CommandUIEventArgs
    {
    }
    public class ConditionalAttributesCollection
    {
    }
    public class ConditionalAttributesEventArgs
    {
    }
    public enum ContentLayout
    {
        Center = 0,
        Far = 1,
        Near = 2,
        Spread = 3,
    }
    public class CustomLegendItemCollection
    {
    }
    public class CustomPaintEventArgs
    {
    }
    public class DataChangedEventArgs
    {
    }
    public enum DataElement
    {
        XValue = 0,
        YValue = 1,
    }
    public class DataSheet
    {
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
    public class DrawItemCmdEventArgs
    {
    }
    public enum ExplodingMode
    {
        None = 0,
        All = 1,
        First = 2,
        Last = 3,
    }
    public enum ExtensionKind
    {
        Keyboard = 0,
        PaintX = 1,
        WinForms = 2,
    }
    [System.Flags]
    public enum Face
    {
        All = 0,
        Back = 1,
        Bottom = 2,
        Front = 3,
        Left = 4,
        LeftBorder = 5,
        NoDefaultBrush = 6,
        NoShadows = 7,
        NoSideBorders = 8,
        Right = 9,
        RightBorder = 10,
        Top = 11,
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
        AxisSections = 0,
        ColorsAndStyles = 1,
        CustomElements = 2,
        CustomGridlinesText = 3,
        Data = 4,
        DataBind = 5,
        Default = 6,
        DockableBars = 7,
        Extensions = 8,
        Fonts = 9,
        General = 10,
        License = 11,
        PerPointAttributes = 12,
        PrinterInfo = 13,
        ReuseExtensions = 14,
        Scale = 15,
        ScrollZoomInfo = 16,
        SeriesAttributes = 17,
        Template = 18,
        Text = 19,
        Titles = 20,
        TitlesText = 21,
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
    public class GetTipEventArgs
    {
    }
    public enum GradientType
    {
        Angled = 0,
        BackwardDiagonal = 1,
        Diagonal1 = 2,
        ForwardDiagonal = 3,
        Horizontal = 4,
        Radial = 5,
        Vertical = 6,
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
    public class HighlightDataGridAttributes
    {
    }
    public enum HighlightEvent
    {
        Url = 0,
    }
    public class HighlightLegendAttributes
    {
    }
    [System.Flags]
    public enum HighlightModes
    {
        None = 0,
        Dimmed = 1,
        GlobalChange = 2,
        Immediate = 3,
        On = 4,
        Transition = 5,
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
    }
    public enum Highlightable
    {
        No = 0,
        Unknown = 1,
        Yes = 2,
    }
    public class HighlightingEventArgs
    {
    }
    public class HitTestContext
    {
    }
    public class HitTestEventArgs
    {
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
    public class ImageBorderConverter
    {
    }
    public enum ImageBorderType
    {
        Arch = 0,
        Rounded = 1,
        RoundedShadow = 2,
        Solid = 3,
        Type3DExtrusion = 4,
    }
    public class ImageLocator
    {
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
    public class LabelAwareCollection
    {
    }
    public class LabelCollection
    {
    }
    public enum LayoutClientState
    {
        Layout = 0,
        LayoutPaint = 1,
        PreLayout = 2,
        PreLayoutPaint = 3,
    }
    public class LegendItemAttributes
    {
    }
    public class LegendItemAttributesCollection
    {
    }
    public enum LicenseScope
    {
        All = 0,
        Default = 1,
        Deployment = 2,
        Development = 3,
    }
    public enum LicenseTypes
    {
        Expired = 0,
        Invalid = 1,
        Trial = 2,
    }
    public class Line
    {
        // statics: PaintLineSegment, PaintPointMarkers
    }
    public class Link
    {
        // statics: a
    }
    public class Margins
    {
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
    public class OptionsPage
    {
    }
    public class PaneCollection
    {
    }
    public class PercLabelInfo
    {
    }
    public class PersonalizeAttributes
    {
    }
    public class PointAttributes
    {
    }
    public class PointAttributesCollection
    {
    }
    public class PointLabelEventArgs
    {
    }
    public class Printer
    {
    }
    [System.Flags]
    public enum RadarOptions
    {
        Circular = 0,
        Clockwise = 1,
        Closed = 2,
        FillArea = 3,
        None2 = 4,
        Shadows = 5,
        ShowLines = 6,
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
    public class RequiresAmbientCollection
    {
    }
    public class ResourceContext
    {
    }
    public class SectionAttributes
    {
    }
    public class SeriesAttributes
    {
    }
    public class SeriesIndexConverter
    {
    }
    public class SeriesPointIndex
    {
    }
    public enum Shadow
    {
        None = 0,
        Fixed = 1,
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
    public class SimpleBorderTypeConverter
    {
    }
    public enum Stacked
    {
        None = 0,
        No = 1,
        Normal = 2,
        Stacked100 = 3,
    }
    public enum Theme
    {
        Classic = 0,
        System = 1,
    }
    public class TitleCollection
    {
    }
    public class ToolBarItem
    {
    }
    public class ToolTipController
    {
    }
    public class UserZoomingEventArgs
    {
    }
    public delegate void AxisEventHandler(object sender, AxisEventArgs e);
    public delegate void AxisLabelEventHandler(object sender, AxisLabelEventArgs e);
    public delegate void ChangedByUserEventHandler(object sender, ChangedByUserEventArgs e);
    public delegate void CommandUIEventHandler(object sender, CommandUIEventArgs e);
    public delegate double CompactFormulaHandler(IDataArray data, int series, int startIndex, int endIndex);
    public delegate void ConditionalAttributesEventHandler(object sender, ConditionalAttributesEventArgs e);
    public delegate void CustomPaintEventHandler(object sender, CustomPaintEventArgs e);
    public delegate void DataChangedEventHandler(object sender, DataChangedEventArgs e);
    public delegate void GetTipEventHandler(object sender, GetTipEventArgs e);
    public delegate void HighlightEventHandler(object sender, HighlightEventArgs e);
    public delegate void HighlightingEventHandler(object sender, HighlightingEventArgs e);
    public delegate void HitTestEventHandler(object sender, HitTestEventArgs e);
    public delegate void PointLabelEventHandler(object sender, PointLabelEventArgs e);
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
    public delegate void UserZoomingEventHandler(object sender, UserZoomingEventArgs e);
    [System.Flags]
    public enum AxisStyles
    {
        None = 0,
        AllowHalf = 1,
        AutoCenter = 2,
        AutoFirstLabel = 3,
        AutoLabelLayout = 4,
        AutoMinorStep = 5,
        AutoScale = 6,
        BreakZero = 7,
        Centered = 8,
        Default = 9,
        DetectArea = 10,
        FixRightAligned = 11,
        ForceZero = 12,
        GridFront = 13,
        Hide = 14,
        HideText = 15,
        HighlightValues = 16,
        IgnoreLabels = 17,
        Inverted = 18,
        LeftAligned = 19,
        LongTick = 20,
        NotClipped = 21,
        Notify = 22,
        RotateText = 23,
        RoundStep = 24,
        Show2Levels = 25,
        ShowEnds = 26,
        ShowIntermediateLogLabels = 27,
        SingleLine = 28,
        Staggered = 29,
        TextIsLabelFormat = 30,
    }
    [System.Flags]
    public enum ChartStyles
    {
        Actual3D = 0,
        AllowScroll = 1,
        Arrows3D = 2,
        CacheImage = 3,
        Default = 4,
        DoubleBuffer = 5,
        GetTipDrag = 6,
        HideZLabels = 7,
        Monochrome = 8,
        NoTextSmoothing = 9,
        OnlyChart = 10,
        PaintMarker = 11,
        PaintNoChart = 12,
        ScrollBars = 13,
        ToolTips = 14,
    }
    [System.Flags]
    public enum CommandStyles
    {
        None = 0,
        ChildImage = 1,
        Group = 2,
        GroupHead = 3,
        OwnerDraw = 4,
        PreferImage = 5,
        Selector = 6,
        ShowTextOnly = 7,
        SmartList = 8,
        Transposed = 9,
        TwoState = 10,
        VirtualList = 11,
    }
    [System.Flags]
    public enum CustomGridLineStyles
    {
        None = 0,
        BackOnly = 1,
        ColorText = 2,
        Hide = 3,
        HideLine = 4,
        HideText = 5,
        OutsideText = 6,
        ShowValue = 7,
    }
    [System.Flags]
    public enum DataSourceStyles
    {
        DatesAsLabels = 0,
        KeepLabels = 1,
        KeepScale = 2,
        KeepSeriesLegend = 3,
        ReadXValues = 4,
        ReadYFromValues = 5,
        RewindBeforeReading = 6,
        Transpose = 7,
    }
    [System.Flags]
    public enum DrawTextStyles
    {
        None = 0,
        LimitLineSpacing = 1,
        NoClipping = 2,
        RichText = 3,
        RightAlignBug = 4,
        Rtf = 5,
        SingleLine = 6,
        WordBreak = 7,
    }
    [System.Flags]
    public enum LegendBoxStyles
    {
        None = 0,
        HidePartial = 1,
        NoColor = 2,
        RightAlign = 3,
        ShowMenu = 4,
        Wordbreak = 5,
    }
    [System.Flags]
    public enum RandomDataStyles
    {
        None = 0,
        Disabled = 1,
        FromValues = 2,
        Labels = 3,
        NegativeValues = 4,
        XValues = 5,
    }
    public interface IBorderAdornment
    {
    }
    public interface IDataArray
    {
    }
    public interface IScaleCalculator
    {
    }
    public enum Gallery
    {
        None = 0,
        Area = 1,
        Bar = 2,
        Bubble = 3,
        Candlestick = 4,
        Contour = 5,
        Cube = 6,
        Curve = 7,
        CurveArea = 8,
        Doughnut = 9,
        Gantt = 10,
        HighLowClose = 11,
        Lines = 12,
        OpenHighLowClose = 13,
        Pareto = 14,
        Pie = 15,
        Pyramid = 16,
        Radar = 17,
        Scatter = 18,
        Step = 19,
        Surface = 20,
    }
}
