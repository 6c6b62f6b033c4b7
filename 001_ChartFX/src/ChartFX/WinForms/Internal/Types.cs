using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Globalization;
using System.Resources;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms.Internal
{
    /// <summary>Describes a property in the designer by its key in the chart's description table.</summary>
    [AttributeUsage(AttributeTargets.All)]
    public sealed class SfxDescriptionAttribute : DescriptionAttribute
    {
        public SfxDescriptionAttribute(string key) : base(key)
        {
        }
    }
    public class AdornmentInfo
    {
    }
    public enum AdornmentItem
    {
        None = 0,
        Background = 1,
        Bar = 2,
        Border = 3,
        CompactBorder = 4,
        Facet = 5,
        FrameworkPoint = 6,
        Whole = 7,
        Window = 8,
    }
    public enum AttributeCode
    {
        AlternateColor = 0,
        AxisX = 1,
        AxisY = 2,
        BarShape = 3,
        Border_BetweenSegments = 4,
        Border_Color = 5,
        Border_Effect = 6,
        Border_Style = 7,
        Border_UseForLines = 8,
        Border_Visible = 9,
        Border_Width = 10,
        Color = 11,
        DelayedMultiMask = 12,
        FillMode = 13,
        Gallery = 14,
        Line_EndCap = 15,
        Line_StartCap = 16,
        Line_Style = 17,
        Line_Width = 18,
        Link = 19,
        MarkerFont = 20,
        MarkerShape = 21,
        MarkerSize = 22,
        MarkerStep = 23,
        Pattern = 24,
        Picture = 25,
        PointLabels_Alignment = 26,
        PointLabels_Angle = 27,
        PointLabels_BackColor = 28,
        PointLabels_BorderColor = 29,
        PointLabels_BorderWidth = 30,
        PointLabels_Font = 31,
        PointLabels_Format = 32,
        PointLabels_LineAlignment = 33,
        PointLabels_Offset = 34,
        PointLabels_RichText = 35,
        PointLabels_TextColor = 36,
        PointLabels_Visible = 37,
        SeparateSlice = 38,
        Stacked = 39,
        Tag = 40,
        Text = 41,
        Visible = 42,
        Volume = 43,
    }
    [System.Flags]
    public enum BorderCoreType
    {
        DarkOuter = 0,
        Flat = 1,
        Inner = 2,
        LightOuter = 3,
        Outer = 4,
        RaisedInner = 5,
        RaisedOuter = 6,
        SunkenOuter = 7,
    }
    public class CommandsEventArgs
    {
    }
    [System.Flags]
    public enum DrawItemCmdState
    {
        ComboBoxEdit = 0,
        Default = 1,
        Disabled = 2,
        Selected = 3,
        Toolbar = 4,
    }
    public class DrawText
    {
        // statics: DrawString, RichTextToPlainText
    }
    public enum ElementColor
    {
        AxisColor = 0,
        AxisLine = 1,
        AxisText = 2,
        AxisTickLabel = 3,
        AxisTitleAndLabel = 4,
        Background = 5,
        Chart = 6,
        ChartForeground = 7,
        DataGridBackground = 8,
        DataGridBackground2 = 9,
        DataGridBackgroundHeader = 10,
        DataGridForeground = 11,
        DataGridForeground2 = 12,
        DataGridForegroundHeader = 13,
        DataGridGrid = 14,
        DisplayMaster = 15,
        Element = 16,
        Frame = 17,
        FrameGradientFrom = 18,
        FrameGradientTo = 19,
        Grid = 20,
        GridLine = 21,
        LegendBackground = 22,
        LegendTextColor = 23,
        Line = 24,
        MenuElement = 25,
        PointLabel = 26,
        PointLabelText = 27,
        Red = 28,
    }
    [System.Flags]
    public enum Flag3D
    {
        None = 0,
        CubeExactBorder = 1,
        Horizontal = 2,
        InternalBorder = 3,
        NoShadow = 4,
        PieHole = 5,
    }
    public interface IUIObjPaint : IUIObject
    {
        void GetPaintLocation(out object control, out Rectangle rect);
    }
    public interface IUIObject : IHitTestElement
    {
        int GetCommandMenu();
        void OnCommandEvent(object sender, CommandsEventArgs e, ref bool handled);
        object GetValue(UIValue value);
        bool MouseTrack(int x, int y);
        String GetString(UIString value);
    }
    public interface IUIObjectTrack : IUIObject
    {
        UITrackDirection BeginMouseTrack(int x, int y);
        void MouseTracking(int x, int y);
        void EndMouseTrack(int x, int y);
    }
    public interface IUIPaint
    {
        void PaintImage(IGraphicsEx graphics, int imageId, HiliteFlags highlightFlags, CommandStates state, ref Rectangle bounds, ref CommandPaint data);
        Size CalcSize(int padding);
    }
    public class MeasureItemCmdEventArgs
    {
    }
    public class MinMaxConverter
    {
    }
    [System.Flags]
    public enum PaintBar
    {
        Background = 0,
        BackgroundFilled = 1,
        Backscreen = 2,
        Bar = 3,
        Border = 4,
        Client = 5,
        ClientImage = 6,
        Complete = 7,
        Contents = 8,
        Default = 9,
        Export = 10,
        fixedArea = 11,
        Foreground = 12,
        Frame = 13,
        FullControl = 14,
        ImageOnly = 15,
        Layout = 16,
        Legend = 17,
        NoBackImage = 18,
        PaintFrame = 19,
        PaintWholeRect = 20,
        PlotArea = 21,
        positionLocked = 22,
        Print = 23,
        PrintBkImage = 24,
        SkipBars = 25,
        Text = 26,
        Transparent = 27,
        UseOldDisplayRectangle = 28,
    }
    public class PaintInfo
    {
    }
    public class PaintMarkBase
    {
    }
    public class PaintMarkerEventArgs
    {
    }
    public class RECT
    {
    }
    public class RenderItemCmdEventArgs
    {
    }
    public class ResourceState
    {
    }
    public class ScaleInfoBase
    {
        // statics: LogicalToScreen, ScreenDpi
    }
    public class TypedDescriptor
    {
    }
    public enum UIString
    {
        Id = 0,
        Info = 1,
        Name = 2,
        Path = 3,
        ToolTipText = 4,
    }
    public enum UITrackDirection
    {
        None = 0,
        Both = 1,
        Horizontal = 2,
        MoveBlock = 3,
        MoveHorz = 4,
        MoveVert = 5,
        Vertical = 6,
    }
    public enum UIValue
    {
        BackColor = 0,
        Background = 1,
        Color = 2,
        ForeColor = 3,
        Foreground = 4,
        Link = 5,
        LinkURI = 6,
        TextColor = 7,
        URL = 8,
    }
    public delegate void CommandEventHandler(object sender, CommandsEventArgs e);
    public delegate void DrawItemCmdEventHandler(object sender, DrawItemCmdEventArgs e);
    public delegate void MeasureItemCmdEventHandler(object sender, MeasureItemCmdEventArgs e);
    public delegate void PaintMarkerEventHandler(object sender, PaintMarkerEventArgs e);
    public delegate void RenderItemCmdEventHandler(object sender, RenderItemCmdEventArgs e);
    [System.Flags]
    public enum AdornmentFlags
    {
        None = 0,
        BarSupported = 1,
        BaseDoubleBuffer = 2,
        DontDrawChildItems = 3,
        Draw = 4,
        FullBorder = 5,
        Handled = 6,
        HotspotsSupported = 7,
        InternalLine = 8,
        Isolated = 9,
        LegendSupported = 10,
        Printable = 11,
        TicksSupported = 12,
    }
    [System.Flags]
    public enum AttributesFlags
    {
        None = 0,
        Cluster = 1,
        EachBar = 2,
        HideSeries = 3,
        Horizontal = 4,
        InternalBorder = 5,
        NoBorders = 6,
        Show3D = 7,
        UseBorderForLines = 8,
    }
    [System.Flags]
    public enum AxisFlags
    {
        NonLinear = 0,
        PointAttr = 1,
    }
    [System.Flags]
    public enum BarFlags
    {
        AdornmentGrabber = 0,
        Compact = 1,
        CompactPaint = 2,
        Fresh = 3,
        InteractiveOnly = 4,
        InternalLine = 5,
        New = 6,
        PaintBackground = 7,
        PlotAreaOnly = 8,
        SupportTitles = 9,
    }
    [System.Flags]
    public enum BarStateFlags
    {
        AutoSizeNeeded = 0,
        DockChanged = 1,
        MarginsChanged = 2,
        ParentVisible = 3,
        TitlesChanged = 4,
        UserCapture = 5,
    }
    [System.Flags]
    public enum BorderCoreFlag
    {
        Adjust = 0,
        Bottom = 1,
        Left = 2,
        Middle = 3,
        Rect = 4,
        Right = 5,
        Swap = 6,
        Top = 7,
    }
    [System.Flags]
    public enum ChartFlags
    {
        b = 0,
        HasFont = 1,
        HasFullTrust = 2,
        i = 3,
        k = 4,
        l = 5,
        m = 6,
        NoInvalidate = 7,
        NoRepaint = 8,
        NoSeriesGalleryValidation = 9,
        OnLoading = 10,
        Persisted = 11,
        PersonalizeInitialized = 12,
        q = 13,
        Serializing = 14,
        SeriesNotPersisted = 15,
        StateChanged = 16,
    }
    [System.Flags]
    public enum CommandMenuFlags
    {
        None = 0,
        ExternalHandler = 1,
        TopMenu = 2,
    }
    [System.Flags]
    public enum CommandPaintFlags
    {
        Combo = 0,
        ComboEdit = 1,
        ForceDisabled = 2,
        ForceOwnerDraw = 3,
        Horz = 4,
        IndentText = 5,
        List = 6,
        MenuBar = 7,
        MenuFixes = 8,
        NoCheck = 9,
        NoImage = 10,
        NoListSel = 11,
        NoSelector = 12,
        Text = 13,
        Toolbar = 14,
    }
    [System.Flags]
    public enum DataProviderFlags
    {
        None = 0,
        ChangedEvent = 1,
        ColumnNames = 2,
        DataItems = 3,
        DelayReadToBind = 4,
        ReportUsage = 5,
        RequiredDataSize = 6,
    }
    [System.Flags]
    public enum FrameFlags
    {
        AdornmentFullBorder = 0,
        FullBorder = 1,
        HasSize = 2,
        LayoutPending = 3,
    }
    [System.Flags]
    public enum GetInfoStringFlag
    {
        None = 0,
        Title = 1,
    }
    [System.Flags]
    public enum HiliteFlags
    {
        None = 0,
        Off = 1,
        On = 2,
        Pushed = 3,
    }
    [System.Flags]
    public enum LayoutFlag
    {
        Border = 0,
        BuiltinBorder = 1,
        ClientImage = 2,
        FullLayout = 3,
        IgnoreBars = 4,
        Interactive = 5,
        NoVisible = 6,
        Print = 7,
        PrintLike = 8,
    }
    [System.Flags]
    public enum LegendFlags
    {
        a = 0,
        b = 1,
    }
    [System.Flags]
    public enum LicenseFlags
    {
        None = 0,
        aa = 1,
        ae = 2,
        al = 3,
        am = 4,
        an = 5,
        CallerCheck = 6,
        CallerLicense = 7,
        CallerMismatch = 8,
        DataMismatch = 9,
        DesignMode = 10,
        Evaluation = 11,
        HasComment = 12,
        HasCompany = 13,
        HasEdition = 14,
        HasEmail = 15,
        HasExpiredMessage = 16,
        HasExtra = 17,
        HasGraceDays = 18,
        HasLicensee = 19,
        HasLicenseType = 20,
        HasMaxUsers = 21,
        HasMessage = 22,
        HasProductInfo = 23,
        HasScope = 24,
        HasSerialNumber = 25,
        HasStatusOverride = 26,
        HasTrialDays = 27,
        HasVersion = 28,
        InvalidEncoding = 29,
        MachineLocked = 30,
        s = 31,
        Sha1Missing = 32,
        SignatureMissing = 33,
        t = 34,
        TimeLimited = 35,
        u = 36,
        Upgrade = 37,
        Valid = 38,
        VerificationFailure = 39,
        Verified = 40,
        y = 41,
        z = 42,
    }
    [System.Flags]
    public enum MultiFlag
    {
        None = 0,
        AxisX = 1,
        AxisY = 2,
        BkColor = 3,
        Border = 4,
        BorderColor = 5,
        BorderEffect = 6,
        BorderStyle = 7,
        BorderWidth = 8,
        Color = 9,
        CylSides = 10,
        FillMode = 11,
        Gallery = 12,
        InternalBorder = 13,
        LineCap = 14,
        Link = 15,
        MarkerFont = 16,
        MarkerShape = 17,
        MarkerSize = 18,
        MarkerStep = 19,
        Pattern = 20,
        Picture = 21,
        PointLabelAlignment = 22,
        PointLabelAngle = 23,
        PointLabelBackColor = 24,
        PointLabelBorderColor = 25,
        PointLabelBorderWidth = 26,
        PointLabelFont = 27,
        PointLabels = 28,
        PointLabelTextColor = 29,
        SeparateSlice = 30,
        Stacked = 31,
        Tag = 32,
        Text = 33,
        Visible = 34,
        Volume = 35,
    }
    [System.Flags]
    public enum Outside
    {
        None = 0,
        Left = 0x1,
        Right = 0x2,
        Up = 0x4,
        Down = 0x8,
    }
    [System.Flags]
    public enum ObjFlags
    {
        None = 0,
        Array = 1,
        ArrayElement = 2,
        Binary = 3,
        Collection = 4,
        Default = 5,
        Disable = 6,
        Elements = 7,
        Embedded = 8,
        Enum = 9,
        Final = 10,
        Flattenable = 11,
        ForceSerialize = 12,
        FullType = 13,
        HidePublic = 14,
        IndexedCollection = 15,
        Inline = 16,
        InstantiateIfMissing = 17,
        KeepInstance = 18,
        LinkContent = 19,
        New = 20,
        NewByPointer = 21,
        NewIfNull = 22,
        NewObject = 23,
        NoDynamicSerialization = 24,
        NoElement = 25,
        NoNameSpecific = 26,
        NoSerializeHighlight = 27,
        NoSerializeIfNull = 28,
        NoType = 29,
        ObjRef = 30,
        Packed = 31,
        Persistent = 32,
        Pointer = 33,
        Polymorphic = 34,
        ReadArrayElement = 35,
        ReadOnly = 36,
        Reference = 37,
        RefType = 38,
        Reuse = 39,
        SkipInit = 40,
        StringItems = 41,
        SubObject = 42,
        UseIL = 43,
    }
    [System.Flags]
    public enum PainterFlags
    {
        AdvancedDib = 0,
        BorderColor = 1,
        ExternalCorners = 2,
        GradientList = 3,
        InternalLine = 4,
        InternalRect = 5,
        InternalRectExtra = 6,
        InternalRectObj = 7,
        MaskExternal = 8,
        MaskRequired = 9,
        MaskScale = 10,
        MaskShown = 11,
    }
    [System.Flags]
    public enum PersFlags
    {
        None = 0,
        Copy = 1,
        DoubleQuoteCfxAssemblyNames = 2,
        ForGetParams = 3,
        ForSetParams = 4,
        Indent = 5,
        Precise = 6,
        Read = 7,
        RegRead = 8,
        Strict = 9,
        Version = 10,
    }
    [System.Flags]
    public enum RandomFlags
    {
        None = 0,
        Invalidate = 1,
    }
    [System.Flags]
    public enum RealTimeFlags
    {
        None = 0,
        AddingValuesAdd = 1,
        AddingValuesInsert = 2,
        BufferFull = 3,
        FastScroll = 4,
    }
    [System.Flags]
    public enum RepaintFlags
    {
        AdjustBottom = 0,
        AdjustLeft = 1,
        AdjustRight = 2,
        AdjustScale = 3,
        AdjustTop = 4,
        AdornmentUpdate = 5,
        All = 6,
        ALL = 7,
        ALL_EXCEPT_INIT = 8,
        AllBars = 9,
        AllObjects = 10,
        AllParts = 11,
        AllScales = 12,
        Animate = 13,
        ApplyCommands = 14,
        Axes = 15,
        AxesChanged = 16,
        AXIS = 17,
        AXIS_SCROLLBAR_CHART = 18,
        Background = 19,
        Bar = 20,
        BarUpdate = 21,
        Bottom = 22,
        BottomAxisOnly = 23,
        Calculate = 24,
        Chart = 25,
        ChildWindowUpdate = 26,
        CommandAll = 27,
        Contents = 28,
        Data = 29,
        Data_2 = 30,
        DATA_INTERNAL = 31,
        Data_RecalcXMinMax = 32,
        DataBinding = 33,
        DataChanged = 34,
        DataGrid = 35,
        DESIGN_REFRESH = 36,
        DRAW = 37,
        FontChanged = 38,
        FullInvalidate = 39,
        FullInvalidateMoveHScroll = 40,
        FullRecalc = 41,
        Gallery = 42,
        GeneralScale = 43,
        GlobalLegend = 44,
        HideOverlapedLabels = 45,
        IgnorePointLabelSpacing = 46,
        Initialize = 47,
        Inner = 48,
        Invalidate = 49,
        Layout = 50,
        Left = 51,
        LeftAxisOnly = 52,
        Legend = 53,
        LEGEND = 54,
        Legends = 55,
        LocalLegend = 56,
        Log = 57,
        MenuBar = 58,
        NeedsLayout = 59,
        NeedsMeasure = 60,
        NewGallery = 61,
        NONE = 62,
        NoSize = 63,
        Outer = 64,
        PaintPlotArea = 65,
        PanesChanged = 66,
        PlotAreaUpdate = 67,
        RecalcAppearance = 68,
        RecalcLabels = 69,
        RecalcLayout = 70,
        Recalculate = 71,
        RecalculateData = 72,
        Redraw = 73,
        RedrawFrame = 74,
        RedrawWindow = 75,
        RefreshView = 76,
        ReInit = 77,
        REINIT_PAINTER = 78,
        Remeasure = 79,
        RemeasureMask = 80,
        Render = 81,
        Repaint = 82,
        RepaintAll = 83,
        RequiresDesigntime = 84,
        Resize = 85,
        RESIZE = 86,
        ResizeUI = 87,
        Right = 88,
        RightAxisOnly = 89,
        Scale = 90,
        SCALE = 91,
        SerializeLoad = 92,
        Series = 93,
        SERIES = 94,
        SERVICEABLE = 95,
        SetScales = 96,
        Sizing = 97,
        Soft = 98,
        TextIsFormat = 99,
        TITLES = 100,
        ToolBar = 101,
        Top = 102,
        TopAxisOnly = 103,
        Update = 104,
        UpdateAuxData = 105,
        UpdateBoundingClient = 106,
        UpdateLegendItems = 107,
        UpdateLines = 108,
        UpdatePlotData = 109,
        UpdateScales = 110,
        VersionChanged = 111,
    }
    [System.Flags]
    public enum SmoothFlags
    {
        None = 0,
        All = 1,
        Antialiasing = 2,
        TextAntialiasing = 3,
    }
    [System.Flags]
    public enum TitleFlags
    {
        Custom = 0,
        FixedDock = 1,
        ForceResize = 2,
        HasAxisMarks = 3,
        Hidden = 4,
        IgnoreLayout = 5,
        PlotAreaOnly = 6,
        RichText = 7,
        ScaleAxisStyle = 8,
        SetDock = 9,
        Showing = 10,
        ShowPending = 11,
    }
    [System.Flags]
    public enum ToolBarFlags
    {
        Dirty2 = 0,
        Hidden = 1,
        LayoutPending = 2,
        MenuOpen = 3,
        NoImages = 4,
        Vertical = 5,
    }
    public interface IAdornment : IDisposable
    {
        void RecalcLayout(AdornmentItem item, ref Rectangle rect1, ref Rectangle rect2, int flags);
        void GetInternalOffset(IAdornment adornment, DockArea dockArea, out int x, out int y);
        AdornmentFlags Flags { get; }
        IAdornmentHost Host { get; set; }
        Color Color { get; set; }
        void Draw(Graphics graphics, Rectangle rect, Color color);
        AdornmentFlags Draw(AdornmentItem item, IGraphicsEx graphics, ref Rectangle rect, ref AdornmentInfo info, ref PaintInfo paintInfo);
    }
    public interface IAdornmentHost : IAmbientDisplay
    {
        object GetElementInfo(IGraphicsEx g, AdornmentElement e);
        void SetElementInfo(AdornmentElement e, object value);
        void DrawElement(IGraphicsEx g, AdornmentElement e, ref Rectangle screenRect);
        void PaintBackground(ref PaintInfo pi, ref Rectangle rect, DockBorder Borders);
        IFrameAmbient FrameAmbient { get; }
        void OnAdornmentDirty(bool dirtyLayout, bool dirtyTexture);
        void RecalcLayout(bool even);
    }
    public interface IAmbient
    {
        void SetFocus();
    }
    public interface IAmbientDisplay
    {
        Font AmbientFont { get; }
        void Repaint();
        Color GetElementColor(ElementColor color);
        int LogicalToPhysical(int size);
        void ShowContextMenu(Point location, IUIObject component, bool fromKeyboard);
        void RecalcLayout();
    }
    public interface IAssignDataProvider
    {
        IDataProvider DataProvider { set; }
    }
    public interface IAttributeCollection
    {
    }
    public interface IBackgroundAdornment
    {
    }
    public interface IBorderPainter
    {
    }
    public interface IChartCompatible
    {
        void OnMouseDown(HitTestEventArgs evtargs);
        void OnMouseUp(HitTestEventArgs evtargs);
        void OnMouseMove(HitTestEventArgs evtargs);
        void OnMouseClick(HitTestEventArgs evtargs);
        void OnMouseDoubleClick(HitTestEventArgs evtargs);
    }
    public interface ICollectionEditable
    {
        void EndEdit();
    }
    public interface ICollectionMember
    {
        void SetParent(IAttributeCollection _conditionalAttributesParent);
    }
    public interface ICommand
    {
    }
    public interface ICommandCollection
    {
        ICommandPaint Painter { get; set; }
        bool DelayedInit(bool force);
        void Init(ResourceSet objs, int imageWidth, int baseId, int lastId, int reserveBase, ILinkHost linkHost);
        int Merge(ResourceSet resourceSet, int offset);
        void Remove(int commandId);
        ILinkHost LinkHost { get; }
        int GetCommandIndexFromID(int id);
        Command GetCommandFromIndex(int cmdIndex);
        int ProcessPush(object detachableObject, int index, ICommand cmd, out int tag);
        bool PushCommand(object detachableObject, int index, ICommand cmd, bool multiLevelPopup, IUIObject uiObject);
        void PushCommand(object detachableObject, int index, ICommand cmd, Point screen, CommandEventHandler handler, CommandMenuFlags flags);
        void ShowCommandMenu(ICommand cmd, int index, object detachableObject, Point screen, CommandEventHandler handler, CommandMenuFlags flags, IUIObject uiObject);
        int ReserveCommands(int commandCount);
        void ResetReserved();
        bool IgnoreDirty { get; set; }
        void OnCommandEvent(CommandsEventArgs e);
        void OnCommandChange(object sender, int position, int commandID, int oldIndex, int oldID);
        void OnDrawItem(Graphics graphics, Font font, int commandId, int tag, int left, int top, int width, int height, DrawItemCmdState state, int cx);
        void OnMeasureItem(MeasureItemCmdEventArgs e);
        void OnRederItem(RenderItemCmdEventArgs e);
        Image LoadImage(string fileName);
        bool IsReserved(int cmdID);
        bool Interactive { get; set; }
        int GetGroupHead(ICommand cmd, out int fold);
        event CommandEventHandler CommandEvent;
        event CommandEventHandler CommandChange;
        event DrawItemCmdEventHandler DrawItem;
        event MeasureItemCmdEventHandler MeasureItem;
        event RenderItemCmdEventHandler RenderItem;
    }
    public interface ICommandPaint
    {
        Font Font { get; set; }
        CommandPaintStyle Style { get; set; }
    }
    public interface ICommandUI
    {
        void ShowMenu(object hwndOwner, Point p, ICommandCollection commands, ICommand command, CommandEventHandler commandHandler, CommandMenuFlags commandMenuFlags, CommandEventHandler commandHandlerExt, IUIObject uiObject);
        Font MenuFont { get; }
        Size MenuCheckSize { get; }
        bool IsClient { get; }
    }
    public interface IConditionHost
    {
        void Invalidate();
    }
    public interface IContainerX : ILinkHost
    {
        LicenseTypes CheckExtension(string feature, out string error);
        string [] PaletteNames { get; set; }
        void SetDirty();
        bool ValidateSeriesGallery { get; set; }
        void NavigateToHyperlink(ILink link, bool postBack);
        Graphics CreateGraphics();
        void Invalidate(Rectangle rect);
        object Window { get; }
    }
    public interface IData
    {
        ILabelCollection GetValuesLegend(bool forceAlloc);
        int GetPointIndex(int point);
        int GetPointIndexFromOffset(int point);
        double GetPointTotal(int point, out double positives, out double negatives);
        double GetSeriesTotal(int series, out double max, out double min);
        bool IsHidden(int series, int value);
        void SuspendUpdate();
        void ResumeUpdate();
        int RealTimeDataOffset { get; }
        int RealTimeLabelOffset { get; }
        int RealTimeHeadPosition { get; }
    }
    public interface IDataAmbient : IAmbient
    {
        void InvalidatePoint(int nSeries, GalleryProp prop, bool nEverything, bool bEntireUpdate, int iPoint);
        void ScrollPlotArea(int areaOffset, bool bHorizontal, bool bProcessScrollHorizontal);
        PropertyDescriptorCollection CurrentDataSourceColumns { get; }
        PropertyDescriptorCollection GetDataSourceColumns(object dataSource);
    }
    public interface IDataArrayEx
    {
        void ReorderSeries(int[] colorOrder);
        void RemoveSeries(int series);
        IDataEx Data { get; set; }
        void ShiftData(int pointCount);
    }
    public interface IDataEx : IData
    {
        void AdjustSize(IDataArrayEx array, int series, int point);
        void FitNewValue(int fromSeries, int toSeries, bool xValue, double val);
        void RandomIfNeeded(RandomFlags randomFlags);
        void ReorderSeries(int[] aSeries);
        void ShiftData(int offset);
        IDataEx CompactedData { get; }
    }
    public interface IDataProvider
    {
        PropertyDescriptorCollection GetItemProperties();
        object Current { get; }
        int Position { get; set; }
        int Count { get; }
        bool MoveNext();
        DataProviderFlags Flags { get; }
        event DataChangedEventHandler DataChanged;
    }
    public interface IDataProviderEx : IDataProvider
    {
        PropertyDescriptorCollection PostColumnItems();
        bool DynamicSeriesIndex { get; }
        IDataProvider DataProvider { get; }
        FieldUsage CurrentFieldUsage { get; set; }
        bool ForceRandomData { get; set; }
        void SetDataSource(object value);
        int Series { get; set; }
        int Points { get; set; }
    }
    public interface IDataReader
    {
    }
    public interface IDataSheetAware
    {
        void a(DataSheet A_0);
    }
    public interface IDockableBar : IHitTest
    {
        void RecalcLayout(BarLayoutEventArgs e);
        bool Paint(PaintBar paintBar, ref PaintInfo paintInfo);
        bool PaintTest(PaintBar paintBar);
        int BarEvent(BarEvent x, object param);
        object Control { get; }
        void AddToFrame(IFrame frame);
        int ExternalGap { get; }
        IFrame Frame { get; }
    }
    public interface IDockableBarMouse
    {
        bool OnMouseDown(MouseEventArgs e);
        bool OnMouseMove(MouseEventArgs e);
        bool OnMouseUp(MouseEventArgs e);
        void OnMouseLeave();
        void OnMouseEnter();
        void OnMouseHover();
        void OnCancel();
    }
    public interface IDualData
    {
    }
    public interface IEngine3D
    {
        int AngleX { get; }
        int AngleY { get; }
        bool Rotated { get; }
        Shadow Shadow { get; }
    }
    public interface IExtensionX
    {
    }
    public interface IFrame
    {
    }
    public interface IFrameAmbient : IAmbientDisplay
    {
        void UpdateMargin(RepaintFlags flags);
        void GetMargins(ref Size headSize, ref Size tailSize);
        bool IsSerializing { get; }
    }
    public interface IFrameClient
    {
        void LayoutClient(BarLayoutEventArgs evtArgs, LayoutClientState state);
    }
    public interface IGalleryDesign
    {
        void GetRandomData(double[] yValues, Random rnd, int points, int seriesIndex, int pointIndex, int totalSeries);
        void SetRange(double minY, double maxY);
        int DesiredSeries { get; }
        int DesiredPoints { get; }
        string GetLabel(int index);
    }
    public interface IGalleryType
    {
        void Reset();
        int GetNumSeries(int depth);
        GalleryProp GetProperties(int depth);
        object GetAttr(int depth, GalleryAttribute attr, object o, PaintMarkBase paint);
        void Paint(int depth, PaintMarkBase paint, out int nSeriesPainted, out int nPointsPainted);
    }
    public interface IGalleryTypeEx
    {
    }
    public interface IGalleryTypeHitTest
    {
        bool HitTest(int nGallery, PaintMarkBase ms, int x, int y, out IUIObject obj);
    }
    public interface IGraphicsEx
    {
    }
    public interface IGridHost
    {
        void a(object sender, HighlightEventArgs e);
    }
    public interface IHighlightManager
    {
        void HighlightItem(object item, HighlightEventArgs ea);
        void OnMouseMove(int x, int y, IHighlightSource source);
        void OnMouseHover(object sender, IHighlightSource source);
        void OnMouseLeave(IHighlightSource source);
        void OnMouseEnter(IHighlightSource source);
        IHighlightResolver Resolver { get; }
        HighlightState GetState(HighlightType type, object obj);
        Highlightable CanHighlight(HighlightType type, object obj);
        HighlightModes Mode { get; }
        void Ignore(IHighlightSource source);
        IUIObject GetUIObject(HighlightEventArgs e);
        int Lock(int lockCount);
        void GenerateEvent(HighlightEvent evt, IUIObject obj);
        event HighlightEventHandler Highlighted;
        void ShowHighlightedObject(IHitTestElement hitTestElement, MouseButtons mb);
        void ClearHighlight(object sender);
    }
    public interface IHighlightResolver
    {
        bool OnKey(bool down, KeyEventArgs e);
        HighlightingEventArgs GetHighlightingEventArgs();
        HighlightState GetState(HighlightType itemType, object item);
        Highlightable CanHighlight(HighlightType itemType, object item);
    }
    public interface IHitTest
    {
        IHitTestElement HitTest(int x, int y);
    }
    public interface IHitTestElement
    {
        HitType HitType { get; }
        object ContextData { get; }
    }
    public interface ILabelCollection
    {
        void Clear();
        string this[int index] { get; set; }
        int CountNotEmpty { get; }
        int Count { get; }
        bool IsEmpty { get; }
    }
    public interface ILegendBoxItem
    {
    }
    public interface ILegendItem
    {
        PointAttributes Attributes { get; }
    }
    public interface ILegendItemCollection
    {
        bool ShowInLegend { get; }
        int CountVisible();
        bool HasKeyLegends { get; }
        bool DrawLine(PaintMarkBase markInfo);
        void BeforeLoop(PaintMarkBase markInfo, bool paintValues, bool assignedX, ref bool bInvertedSeries);
        void AfterLoop(PaintMarkBase markInfo);
        bool NextItem(PaintMarkBase markInfo, bool canAssignByX, out string stringSeriesLabel, out string stringPointLabel, out ILegendBoxItem legend, out int currentPoint);
        Size GetTextExtent(IGraphicsEx g, Font font, out bool canBreak, out Size xExtent);
        ILabelCollection Labels { get; }
    }
    public interface ILicense
    {
        string Extra { get; }
        bool Trial { get; }
        bool Expired { get; }
        string Serial { get; }
        string Message { get; }
        int DaysRemaining { get; }
    }
    public interface ILicenseKeySource
    {
        string a(Type A_0, string A_1, ref LicenseFlags A_2);
    }
    public interface ILink
    {
    }
    public interface ILinkHost
    {
        string ResolveUrl(string relativeUrl);
        string GetCrossPostUrl(string argument, string postUrl);
        string GetPostBackUrl(string point, bool useCookies);
    }
    public interface IListPersist
    {
        int GetIndexes(out string[] indexesNames);
        void SetItem(int[] indexes, object item);
        void EnumeratedItemToIndex(object item, out int[] indexes, out object pureItem);
        object ItemFromIndex(int[] indexes);
    }
    public interface IPaintDCHost
    {
        IUIObject BuildUIObject(object item);
    }
    public interface IPainter
    {
        void Paint(IGraphicsEx gfx, Rectangle rectangle);
    }
    public interface IPersistBase : IDisposable
    {
        bool Start(object obj, string url, PersFlags flags);
        bool Serialize(string url, ref bool val, bool defaultVal);
        bool Serialize(string url, ref string val);
        object Serialize(string url, object obj, string type, ObjFlags flags);
        bool CanSerialize(string url);
        bool OpenElement(string url);
        void CloseElement();
        bool Serialize(string url, ref int val, int defaultVal);
        bool Serialize(string url, ref short val, short defaultVal);
        bool Serialize(string url, ref double val, double defaultVal);
        bool Serialize(string url, ref float val, float defaultVal);
        bool Serialize(string url, ref Color val);
        bool Serialize(string url, ref Point val);
        bool Serialize(string url, ref Image val);
        bool Serialize(string url, ref Font font);
        Enum Serialize(string url, Enum val, Enum defaultVal);
        PersFlags Flags { get; set; }
        int FileContents { get; set; }
        int FileVersion { get; set; }
        CultureInfo Culture { get; set; }
        EventHandler CreateObjectDelegate { get; set; }
    }
    public interface IPersistable
    {
        void Serialize(bool loading, IPersistBase ps);
    }
    internal interface IPropertyPageProvider : IUIObject
    {
    }
    public interface IRequiresAmbient
    {
        void SetAmbient(IAmbient ambient);
    }
    public interface IRequiresFrameAmbient
    {
        void SetAmbient(IFrameAmbient frameAmbient);
    }
    public interface IRequiresIndex
    {
        void SetIndex(int index);
    }
    public interface IScrollBarContainer
    {
    }
    public interface IToolBar
    {
        void Init(int[] indexList);
        bool HasItems { get; }
        ICommandCollection Commands { get; set; }
        bool Dirty { get; set; }
        ICollection Items { get; }
    }
    public interface IToolTipProvider
    {
        bool IsOnMe();
        string GetHelpTopic(Point tp);
        bool HasToolTips();
        string GetToolTipText(Point point);
    }
}
