/*
 * Declares the enums, flag sets and interfaces that the chart's painting, layout, commands, data,
 * persistence and extensions pass to one another. The [Flags] enums are bit sets joined with | and
 * tested with &; PaintBar, LicenseFlags, MultiFlag, GalleryProp and ObjFlags are declared on long
 * so that bits past 31 fit. Several enums give one value many names, so those names compare equal
 * and cannot both be case labels in one switch. Most interfaces are partial: ILink, ILinkHost and
 * IAmbient also take FinalUrl, HasUrls and HasEvent from LinkInterfaces.cs, and IAmbient inherits
 * IFrameAmbient, which inherits IAmbientDisplay.
 */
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
        /// <summary>
        /// The key becomes the description text as it stands: the class overrides neither
        /// Description nor DescriptionValue, so Description returns the key itself.
        /// </summary>
        public SfxDescriptionAttribute(string key) : base(key)
        {
        }
    }
    /// <summary>
    /// Values run 0 to 11 in order; IAdornment.RecalcLayout takes one as its first argument.
    /// </summary>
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
        Chart = 9,
        Legend = 10,
        Section = 11,
    }
    public enum AttributeCode
    {
        // Numbered in the order of AttributesBase's Attribute2Multi table, which is indexed by this value.
        BarShape = 0,
        MarkerShape = 1,
        MarkerSize = 2,
        Picture = 3,
        Volume = 4,
        Line_Width = 5,
        Line_Style = 6,
        Border_Width = 7,
        Border_Style = 8,
        Border_Color = 9,
        PointLabels_Alignment = 10,
        PointLabels_Angle = 11,
        FillMode = 12,
        Border_Effect = 13,
        Color = 14,
        AlternateColor = 15,
        Link = 16,
        MarkerStep = 17,
        Stacked = 18,
        AxisY = 19,
        AxisX = 20,
        Gallery = 21,
        Pattern = 22,
        Visible = 23,
        Border_Visible = 24,
        PointLabels_Visible = 25,
        SeparateSlice = 26,
        PointLabels_TextColor = 27,
        PointLabels_BackColor = 28,
        PointLabels_BorderColor = 29,
        PointLabels_BorderWidth = 30,
        PointLabels_Font = 31,
        Tag = 32,
        Text = 33,
        Line_StartCap = 34,
        Line_EndCap = 35,
        Border_BetweenSegments = 36,
        MarkerFont = 37,
        PointLabels_LineAlignment = 38,
        PointLabels_Offset = 39,
        PointLabels_Format = 40,
        PointLabels_RichText = 41,
        Border_UseForLines = 42,
        /// <summary>
        /// The last code, so a table indexed by AttributeCode needs 44 entries, 0 through 43, and a
        /// new code goes at the end with an entry of its own.
        /// </summary>
        DelayedMultiMask = 43,
    }
    /// <summary>
    /// Nine single bits and no zero name, so default(BorderCoreType) is 0 and prints as "0".
    /// </summary>
    [System.Flags]
    public enum BorderCoreType
    {
        DarkOuter = 0x1,
        Flat = 0x2,
        Inner = 0x4,
        LightOuter = 0x8,
        Outer = 0x10,
        RaisedInner = 0x20,
        RaisedOuter = 0x40,
        SunkenOuter = 0x80,
        SunkenInner = 0x100,
    }
    /// <summary>
    /// The state argument of ICommandCollection.OnDrawItem; bits join, so Selected | Toolbar is
    /// 0x18.
    /// </summary>
    [System.Flags]
    public enum DrawItemCmdState
    {
        ComboBoxEdit = 0x1,
        Default = 0x2,
        Disabled = 0x4,
        Selected = 0x8,
        Toolbar = 0x10,
    }
    public enum ElementColor
    {
        // A palette holds 28 element colours (Palette.GetElementColor indexes them by this value). The chart's back
        // colour is element 0, its plot area colour 2, its fore and border colour 11, point label text 9; a line's
        // fallback element is the line's own (axis line, grid line).
        AxisColor = 5,
        AxisLine = 1,
        AxisText = 6,
        AxisTickLabel = 3,
        AxisTitleAndLabel = 4,
        Background = 0,
        Chart = 2,
        ChartForeground = 11,
        DataGridBackground = 8,
        DataGridBackground2 = 27,
        DataGridBackgroundHeader = 10,
        DataGridForeground = 7,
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
        /// <summary>
        /// Line, AlertMask, Label and Major are second names: Line is 5 like AxisColor, AlertMask
        /// and Label are 11 like ChartForeground, and Major is 20 like Grid. Apart from them, each
        /// value 0 through 27 has exactly one name, declared out of value order, and ToString on 5,
        /// 11 or 20 may give either name.
        /// </summary>
        Line = AxisColor,
        MenuElement = 25,
        PointLabel = 26,
        PointLabelText = 9,
        Red = 24,
        AlertMask = ChartForeground,
        Label = ChartForeground,
        Major = Grid,
    }
    /// <summary>
    /// None is 0; the five others are single bits from 0x1 to 0x10 that combine freely.
    /// </summary>
    [System.Flags]
    public enum Flag3D
    {
        None = 0,
        CubeExactBorder = 0x1,
        Horizontal = 0x2,
        InternalBorder = 0x4,
        NoShadow = 0x8,
        PieHole = 0x10,
    }
    public partial interface IUIObjPaint : IUIObject
    {
        /// <summary>
        /// Both results come back through out parameters: the control typed as object, which the
        /// caller casts, and its rectangle.
        /// </summary>
        void GetPaintLocation(out object control, out Rectangle rect);
    }
    public partial interface IUIObject : IHitTestElement
    {
        int GetCommandMenu();
        /// <summary>
        /// GetValue returns object for every UIValue, so the caller casts by the value it asked
        /// for; GetString answers a UIString with a string.
        /// </summary>
        object GetValue(UIValue value);
        bool MouseTrack(int x, int y);
        String GetString(UIString value);
    }
    public partial interface IUIObjectTrack : IUIObject
    {
        /// <summary>
        /// BeginMouseTrack answers with a UITrackDirection, whose None is 0; MouseTracking and
        /// EndMouseTrack take the same x, y pair and return nothing.
        /// </summary>
        UITrackDirection BeginMouseTrack(int x, int y);
        void MouseTracking(int x, int y);
        void EndMouseTrack(int x, int y);
    }
    public partial interface IUIPaint
    {
        Size CalcSize(int padding);
    }
    /// <summary>
    /// Each name is one distinct bit and none is zero; 0x80000000 has no name.
    /// IDockableBar.PaintTest, PaintInfo.paintBar and PaintMarkBase.m_wPaintBar carry these values.
    /// </summary>
    [System.Flags]
    public enum PaintBar : long
    {
        Background = 0x80,
        BackgroundFilled = 0x200,
        Backscreen = 0x4,
        Bar = 0x20,
        Border = 0x10,
        Client = 0x8,
        ClientImage = 0x40,
        Complete = 0x2,
        Contents = 0x10000,
        Default = 0x1,
        Export = 0x400,
        fixedArea = 0x800,
        Foreground = 0x1000,
        Frame = 0x20000,
        FullControl = 0x4000,
        ImageOnly = 0x8000,
        Layout = 0x100,
        Legend = 0x2000,
        NoBackImage = 0x40000,
        PaintFrame = 0x80000,
        PaintWholeRect = 0x100000,
        PlotArea = 0x200000,
        positionLocked = 0x400000,
        Print = 0x800000,
        PrintBkImage = 0x1000000,
        SkipBars = 0x2000000,
        Text = 0x4000000,
        Transparent = 0x8000000,
        UseOldDisplayRectangle = 0x10000000,
        // Set while painting a frame snapshot; with D3 as well the layout bounds are kept. Both lie
        // in the low 32 bits, as the image background tests them as int.
        FrameSnapshotD3 = 0x20000000,
        FrameSnapshotD2 = 0x40000000,
        /// <summary>
        /// Back and TransparentOverlap lie past bit 31, so a cast to int drops them:
        /// (int)(PaintBar.Back | PaintBar.Bar) is 0x20.
        /// </summary>
        Back = 0x100000000,
        // Image border pieces are composed off-screen first, so their overlaps do not blend twice.
        TransparentOverlap = 0x200000000,
    }
    /// <summary>
    /// Values 0 to 9, the argument of IUIObject.GetString.
    /// </summary>
    public enum UIString
    {
        Id = 0,
        Info = 1,
        Name = 2,
        Path = 3,
        ToolTipText = 4,
        Caption = 5,
        Description = 6,
        HitTest = 7,
        PlotLocation = 8,
        ToolTip = 9,
    }
    /// <summary>
    /// Plain values 0 to 8, not bits: Both is its own value 1, and Horizontal | Vertical (2 | 6)
    /// gives 6, which is Vertical again, so these do not combine.
    /// </summary>
    public enum UITrackDirection
    {
        None = 0,
        Both = 1,
        Horizontal = 2,
        MoveBlock = 3,
        MoveHorz = 4,
        MoveVert = 5,
        Vertical = 6,
        Everything = 7,
        Split = 8,
    }
    /// <summary>
    /// Plain values 0 to 12, the argument of IUIObject.GetValue.
    /// </summary>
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
        DataPointIndex = 9,
        DataSeriesIndex = 10,
        GetColorAttribute = 11,
        UriAttribute = 12,
    }
    /// <summary>
    /// IAdornment.Flags returns these; each of the fifteen names after None is its own bit from 0x1
    /// to 0x4000.
    /// </summary>
    [System.Flags]
    public enum AdornmentFlags
    {
        None = 0,
        BarSupported = 0x1,
        BaseDoubleBuffer = 0x2,
        DontDrawChildItems = 0x4,
        Draw = 0x8,
        FullBorder = 0x10,
        Handled = 0x20,
        HotspotsSupported = 0x40,
        InternalLine = 0x80,
        Isolated = 0x100,
        LegendSupported = 0x200,
        Printable = 0x400,
        TicksSupported = 0x800,
        Checked = 0x1000,
        ExtRect = 0x2000,
        ExternalColor = 0x4000,
    }
    /// <summary>
    /// PaintMarkBase.IsFlag tests these against the current attributes' flags. The bits are sparse
    /// (0x1, 0x4, 0x100, 0x200, 0x10000, 0x20000, 0x2000000, 0x4000000), and the gaps between them
    /// have no names here.
    /// </summary>
    [System.Flags]
    public enum AttributesFlags
    {
        None = 0,
        Cluster = 0x20000,
        EachBar = 0x10000,
        HideSeries = 0x4,
        Horizontal = 0x200,
        InternalBorder = 0x2000000,
        NoBorders = 0x4000000,
        Show3D = 0x100,
        UseBorderForLines = 0x1,
    }
    /// <summary>
    /// None is declared last but is still 0; an axis with neither bit set has AxisFlags.None.
    /// </summary>
    [System.Flags]
    public enum AxisFlags
    {
        NonLinear = 0x1,
        PointAttr = 0x2,
        None = 0,
    }
    /// <summary>
    /// No zero name here, nor in BarStateFlags or BorderCoreFlag: a value with no bit set is just
    /// 0.
    /// </summary>
    [System.Flags]
    public enum BarFlags
    {
        AdornmentGrabber = 0x1,
        Compact = 0x2,
        CompactPaint = 0x4,
        Fresh = 0x8,
        InteractiveOnly = 0x10,
        InternalLine = 0x20,
        New = 0x40,
        PaintBackground = 0x80,
        PlotAreaOnly = 0x100,
        SupportTitles = 0x200,
    }
    [System.Flags]
    public enum BarStateFlags
    {
        AutoSizeNeeded = 0x1,
        DockChanged = 0x2,
        MarginsChanged = 0x4,
        ParentVisible = 0x8,
        TitlesChanged = 0x10,
        UserCapture = 0x20,
    }
    [System.Flags]
    public enum BorderCoreFlag
    {
        Adjust = 0x1,
        Bottom = 0x2,
        Left = 0x4,
        Middle = 0x8,
        Rect = 0x10,
        Right = 0x20,
        Swap = 0x40,
        Top = 0x80,
    }
    [System.Flags]
    public enum ChartFlags
    {
        // Of the bits 0xE0 only Persisted is used: the chart clears that group before it writes its flags (Chart.Persistence.cs).
        b = 0x1,
        HasFont = 0x2,
        HasFullTrust = 0x4,
        FontSupplied = 0x8,
        IgnoreBackground = 0x10,
        SkipPostAdd = 0x20000,
        Disposing = 0x800,
        NoInvalidate = 0x40000,
        NoRepaint = 0x100,
        NoSeriesGalleryValidation = 0x200,
        OnLoading = 0x400,
        Persisted = 0x40,
        PersonalizeInitialized = 0x1000,
        NoDesignTimeSerializeSeries = 0x2000,
        Serializing = 0x4000,
        SeriesNotPersisted = 0x8000,
        StateChanged = 0x10000,
    }
    [System.Flags]
    public enum CommandMenuFlags
    {
        None = 0,
        ExternalHandler = 0x1,
        TopMenu = 0x2,
    }
    /// <summary>
    /// Fifteen single bits 0x1 to 0x4000, named in alphabetical order, which matches value order.
    /// </summary>
    [System.Flags]
    public enum CommandPaintFlags
    {
        Combo = 0x1,
        ComboEdit = 0x2,
        ForceDisabled = 0x4,
        ForceOwnerDraw = 0x8,
        Horz = 0x10,
        IndentText = 0x20,
        List = 0x40,
        MenuBar = 0x80,
        MenuFixes = 0x100,
        NoCheck = 0x200,
        NoImage = 0x400,
        NoListSel = 0x800,
        NoSelector = 0x1000,
        Text = 0x2000,
        Toolbar = 0x4000,
    }
    /// <summary>
    /// Returned by IDataProvider.Flags; bits join, so ColumnNames | DataItems is 0x6.
    /// </summary>
    [System.Flags]
    public enum DataProviderFlags
    {
        None = 0,
        ChangedEvent = 0x1,
        ColumnNames = 0x2,
        DataItems = 0x4,
        DelayReadToBind = 0x8,
        ReportUsage = 0x10,
        RequiredDataSize = 0x20,
    }
    [System.Flags]
    public enum FrameFlags
    {
        AdornmentFullBorder = 0x1,
        FullBorder = 0x2,
        HasSize = 0x4,
        LayoutPending = 0x8,
    }
    [System.Flags]
    public enum GetInfoStringFlag
    {
        None = 0,
        Title = 0x1,
    }
    /// <summary>
    /// Off is a bit (0x1), not zero: None, with no bit set, is not Off, and On | Off (0x3) is a
    /// value the type allows.
    /// </summary>
    [System.Flags]
    public enum HiliteFlags
    {
        None = 0,
        Off = 0x1,
        On = 0x2,
        Pushed = 0x4,
    }
    [System.Flags]
    public enum LayoutFlag
    {
        /// <summary>
        /// Nine single bits; Print (0x80) and PrintLike (0x100) are different bits, so a test for
        /// Print does not match PrintLike.
        /// </summary>
        Border = 0x1,
        BuiltinBorder = 0x2,
        ClientImage = 0x4,
        FullLayout = 0x8,
        IgnoreBars = 0x10,
        Interactive = 0x20,
        NoVisible = 0x40,
        Print = 0x80,
        PrintLike = 0x100,
    }
    [System.Flags]
    public enum LegendFlags
    {
        a = 0x1,
        b = 0x2,
    }
    /// <summary>
    /// Declared on long: the bits reach 0x8000000000 (bit 39), so an int holding these loses every
    /// flag from 0x100000000 up. ILicenseKeySource.GetLicense takes a value by ref, so the callee
    /// can add bits that the caller then reads.
    /// </summary>
    [System.Flags]
    public enum LicenseFlags : long
    {
        None = 0,
        aa = 0x200000000L,
        ae = 0x2L,
        al = 0x4000000L,
        am = 0x8L,
        an = 0x10L,
        CallerCheck = 0x20L,
        CallerLicense = 0x40L,
        CallerMismatch = 0x80L,
        DataMismatch = 0x100L,
        DesignMode = 0x20000000L,
        Evaluation = 0x400L,
        HasComment = 0x800L,
        HasCompany = 0x1000L,
        HasEdition = 0x2000L,
        HasEmail = 0x4000L,
        HasExpiredMessage = 0x8000L,
        HasExtra = 0x10000L,
        HasGraceDays = 0x20000L,
        HasLicensee = 0x40000L,
        HasLicenseType = 0x80000L,
        HasMaxUsers = 0x100000L,
        HasMessage = 0x200000L,
        HasProductInfo = 0x400000L,
        HasScope = 0x800000L,
        HasSerialNumber = 0x1000000L,
        HasStatusOverride = 0x2000000L,
        HasTrialDays = 0x4L,
        HasVersion = 0x8000000L,
        InvalidEncoding = 0x10000000L,
        MachineLocked = 0x200L,
        s = 0x40000000L,
        Sha1Missing = 0x80000000L,
        SignatureMissing = 0x100000000L,
        TimeLimited = 0x1L,
        Upgrade = 0x400000000L,
        Valid = 0x800000000L,
        VerificationFailure = 0x1000000000L,
        Verified = 0x2000000000L,
        y = 0x4000000000L,
        z = 0x8000000000L,
        // The short names are the same flags as the licence code reads and writes them.
        a = TimeLimited,
        b = HasSerialNumber,
        c = HasTrialDays,
        d = HasVersion,
        e = HasLicensee,
        f = HasCompany,
        g = HasExtra,
        h = HasComment,
        i = HasEdition,
        j = HasMaxUsers,
        k = HasGraceDays,
        l = MachineLocked,
        m = HasLicenseType,
        n = HasEmail,
        o = HasScope,
        p = HasMessage,
        q = HasExpiredMessage,
        r = HasProductInfo,
        t = Evaluation,
        u = HasStatusOverride,
        v = Upgrade,
        w = Valid,
        x = Verified,
        ao = CallerMismatch,
    }
    /// <summary>
    /// Declared on long, with one bit per name from 0x1 to 0x400000000. Tag (0x80000000) would be
    /// the sign bit of an int, and Text, Visible and Volume lie past 32 bits; PaintMarkBase.IsMulti
    /// tests these against its mask.
    /// </summary>
    [System.Flags]
    public enum MultiFlag : long
    {
        None = 0,
        AxisX = 0x1,
        AxisY = 0x2,
        BkColor = 0x4,
        Border = 0x8,
        BorderColor = 0x100,
        BorderEffect = 0x20,
        BorderStyle = 0x40,
        BorderWidth = 0x80,
        Color = 0x10,
        CylSides = 0x200,
        FillMode = 0x400,
        Gallery = 0x800,
        InternalBorder = 0x1000,
        LineCap = 0x2000,
        Link = 0x4000,
        MarkerFont = 0x8000,
        MarkerShape = 0x10000,
        MarkerSize = 0x20000,
        MarkerStep = 0x40000,
        Pattern = 0x80000,
        Picture = 0x100000,
        PointLabelAlignment = 0x200000,
        PointLabelAngle = 0x400000,
        PointLabelBackColor = 0x800000,
        PointLabelBorderColor = 0x1000000,
        PointLabelBorderWidth = 0x2000000,
        PointLabelFont = 0x4000000,
        PointLabels = 0x8000000,
        PointLabelTextColor = 0x10000000,
        SeparateSlice = 0x20000000,
        Stacked = 0x40000000,
        Tag = 0x80000000L,
        Text = 0x100000000L,
        Visible = 0x200000000L,
        Volume = 0x400000000L,
    }
    /// <summary>
    /// Long, with one bit per name. IGalleryType.GetProperties returns these, and ScaleInfoBase and
    /// PaintMarkBase each keep one as m_dwTypeProp. Stacked (0x10), StackedAPI and StackedDefault
    /// are three different bits, so a test for Stacked alone does not see the other two.
    /// </summary>
    [System.Flags]
    public enum GalleryProp : long
    {
        None = 0,
        AcumScale = 0x1,
        AcumSeries = 0x2,
        AlwaysHorz = 0x4,
        Axis = 0x1000,
        Centered = 0x80000000L,
        ClipStraight = 0x20,
        Connected = 0x40,
        ConnectedZAxis = 0x80,
        CustomLegend = 0x100,
        Cylinder = 0x200,
        ForcesZoom = 0x400,
        Horz = 0x800,
        InfoString = 0x8,
        LabelsAllowed = 0x2000,
        Legend = 0x4000,
        Marker = 0x8000,
        MultiDefault = 0x10000,
        MustCluster = 0x20000,
        NeedPen = 0x40000,
        No3D = 0x80000,
        No3DView = 0x100000,
        NoClip = 0x200000,
        NoCluster = 0x400000,
        NoCrossTab = 0x800000,
        NoDetect = 0x1000000,
        NoMulti = 0x2000000,
        NoTransparency = 0x4000000,
        OneSeries = 0x8000000,
        Percentage = 0x10000000,
        PointHighlighting = 0x20000000,
        SideBySide = 0x40000000,
        Stacked = 0x10,
        StackedAPI = 0x100000000L,
        StackedDefault = 0x200000000L,
        UseIniValues = 0x400000000L,
        XY = 0x800000000L,
        ForcePointLabel = 0x1000000000,
    }
    /// <summary>
    /// Plain values 0 to 8, not bits.
    /// </summary>
    public enum GalleryAttribute
    {
        DesignObject = 0,
        DesignString = 1,
        DynamicSeries = 2,
        DynamicSeriesOnMainGallery = 3,
        Highlight = 4,
        InfoString = 5,
        NumSeriesPaint = 6,
        NumTypes = 7,
        Reset = 8,
    }
    [System.Flags]
    public enum Outside
    {
        None = 0,
        Left = 0x1,
        Right = 0x2,
        Up = 0x4,
        Down = 0x8,
        /// <summary>
        /// Horizontal is 0x3 and Vertical is 0xC: (o &amp; Outside.Horizontal) != 0 holds when
        /// either side is set, while o == Outside.Horizontal holds only when Left and Right are
        /// both set and nothing else is.
        /// </summary>
        Horizontal = Left | Right,
        Vertical = Up | Down,
    }
    /// <summary>
    /// Long. From IsCollection on, the literals carry no L, but any hexadecimal literal above
    /// 0xFFFFFFFF is already of type long in C#, so the values are the same as with it.
    /// IPersistBase.Serialize takes these for an object entry.
    /// </summary>
    [System.Flags]
    public enum ObjFlags : long
    {
        None = 0,
        Array = 0x20,
        ArrayElement = 0x2,
        Binary = 0x8,
        Collection = 0x4,
        Default = 0x10,
        Disable = 0x1,
        Elements = 0x200000000L,
        Embedded = 0x80,
        Enum = 0x100,
        Final = 0x200,
        Flattenable = 0x400,
        ForceSerialize = 0x800,
        FullType = 0x1000,
        HidePublic = 0x2000,
        IndexedCollection = 0x4000,
        Inline = 0x8000,
        InstantiateIfMissing = 0x10000,
        KeepInstance = 0x20000,
        LinkContent = 0x40000,
        New = 0x80000,
        NewByPointer = 0x100000,
        NewIfNull = 0x200000,
        NewObject = 0x400000,
        NoDynamicSerialization = 0x800000,
        NoElement = 0x1000000,
        NoNameSpecific = 0x2000000,
        NoSerializeHighlight = 0x4000000,
        NoSerializeIfNull = 0x8000000,
        NoType = 0x10000000,
        ObjRef = 0x20000000,
        Packed = 0x40000000,
        Persistent = 0x80000000L,
        Pointer = 0x100000000L,
        Polymorphic = 0x40,
        ReadArrayElement = 0x400000000L,
        ReadOnly = 0x800000000L,
        Reference = 0x1000000000L,
        RefType = 0x2000000000L,
        Reuse = 0x4000000000L,
        SkipInit = 0x8000000000L,
        StringItems = 0x10000000000L,
        SubObject = 0x20000000000L,
        UseIL = 0x40000000000L,
        IsCollection = 0x80000000000,
        PersistValueType = 0x100000000000,
        RealType = 0x200000000000,
        Serializable = 0x400000000000,
        UsingTypeProvider = 0x800000000000,
        ValueOf = 0x1000000000000,
    }
    [System.Flags]
    public enum PainterFlags
    {
        /// <summary>
        /// Twelve single bits from 0x1 to 0x800; the four Mask bits and the Internal bits are
        /// independent of one another.
        /// </summary>
        AdvancedDib = 0x1,
        BorderColor = 0x2,
        ExternalCorners = 0x4,
        GradientList = 0x8,
        InternalLine = 0x10,
        InternalRect = 0x20,
        InternalRectExtra = 0x40,
        InternalRectObj = 0x80,
        MaskExternal = 0x100,
        MaskRequired = 0x200,
        MaskScale = 0x400,
        MaskShown = 0x800,
    }
    [System.Flags]
    public enum PersFlags
    {
        // Merge keeps what a load leaves unset; Flags writes one named entry per flag.
        None = 0,
        Copy = 0x1000,
        DoubleQuoteCfxAssemblyNames = 0x80000,
        ForGetParams = 0x4,
        ForSetParams = 0x8,
        Indent = 0x10,
        Precise = 0x20,
        Read = 0x40,
        RegRead = 0x80,
        Strict = 0x100,
        Version = 0x200,
        BackwardsCompatible = 0x400,
        NoNsConvert = 0x800,
        Merge = 0x1,
        AllowNull = 0x2000,
        AssemblyVersion = 0x4000,
        Binary = 0x8000,
        Design = 0x10000,
        ConfigOnly = 0x20000,
        SkipCommands = 0x40000,
        Flags = 0x2,
        /// <summary>
        /// Loading is a second name for Read (0x40), so 0x40 prints as either name.
        /// </summary>
        Loading = Read,
    }
    [System.Flags]
    public enum RandomFlags
    {
        None = 0,
        Invalidate = 0x1,
    }
    [System.Flags]
    public enum RealTimeFlags
    {
        None = 0,
        /// <summary>
        /// AddingValuesAdd and AddingValuesInsert are separate bits, so nothing in the type stops
        /// both from being set.
        /// </summary>
        AddingValuesAdd = 0x1,
        AddingValuesInsert = 0x2,
        BufferFull = 0x4,
        FastScroll = 0x8,
    }
    /// <summary>
    /// Most names are second names for a few bits, so Data, DataChanged, DataBinding and
    /// UpdatePlotData are all 0x10, and a switch can carry only one of them. IAmbient.Repaint,
    /// IFrameAmbient.UpdateMargin and ScaleInfoBase.m_pendingUpdates use these values.
    /// </summary>
    [System.Flags]
    public enum RepaintFlags
    {
        None = 0,
        NONE = None,
        // The sides: one bit a dock side, 1 << DockArea (Title.GetRepaintFlag).
        Left = 0x1,
        Top = 0x2,
        Right = 0x4,
        Bottom = 0x8,
        /// <summary>
        /// The Adjust and AxisOnly names are the side bits themselves: BottomAxisOnly is 0x8 like
        /// Bottom, so "Only" keeps no other bit out.
        /// </summary>
        AdjustBottom = Bottom,
        AdjustLeft = Left,
        AdjustRight = Right,
        AdjustTop = Top,
        BottomAxisOnly = Bottom,
        LeftAxisOnly = Left,
        RightAxisOnly = Right,
        TopAxisOnly = Top,
        /// <summary>
        /// The four sides together, 0xF.
        /// </summary>
        AllScales = Bottom | Left | Right | Top,
        Axes = AllScales,
        AXIS = AllScales,
        Data = 0x10,
        Data_2 = Data,
        DATA_INTERNAL = Data,
        DataChanged = Data,
        DataBinding = Data,
        UpdatePlotData = Data,
        UpdateAuxData = Data,
        /// <summary>
        /// Scale (0x20) also answers to AdjustScale, RecalcLabels, Log and the other names below
        /// it; none of them is a separate request.
        /// </summary>
        Scale = 0x20,
        SCALE = Scale,
        AdjustScale = Scale,
        GeneralScale = Scale,
        UpdateScales = Scale,
        SetScales = Scale,
        RecalcLabels = Scale,
        Log = Scale,
        Legend = 0x40,
        LEGEND = Legend,
        Legends = Legend,
        GlobalLegend = Legend,
        LocalLegend = Legend,
        UpdateLegendItems = Legend,
        DataGrid = 0x80,
        /// <summary>
        /// Chart (0x100) has nine further names, from Contents to Animate.
        /// </summary>
        Chart = 0x100,
        Contents = Chart,
        PaintPlotArea = Chart,
        PlotAreaUpdate = Chart,
        DRAW = Chart,
        Render = Chart,
        Repaint = Chart,
        Inner = Chart,
        UpdateLines = Chart,
        Animate = Chart,
        Background = 0x200,
        Back = Background,
        Border = 0x400,
        RedrawFrame = Border,
        AdornmentUpdate = Border,
        /// <summary>
        /// Background and Border together, 0x600.
        /// </summary>
        Outer = Background | Border,
        ToolBar = 0x800,
        Layout = 0x1000,
        RecalcLayout = Layout,
        NeedsLayout = Layout,
        NeedsMeasure = Layout,
        Remeasure = Layout,
        UpdateBoundingClient = Layout,
        TITLES = Layout,
        MenuBar = 0x2000,
        CommandAll = ToolBar | MenuBar,
        ApplyCommands = CommandAll,
        Resize = 0x4000,
        RESIZE = Resize,
        Sizing = Resize,
        ResizeUI = Resize,
        Recalc = 0x8000,
        Recalculate = Recalc,
        /// <summary>
        /// Data | Recalc, 0x8010: a test (f &amp; RecalculateData) != 0 is true for either bit
        /// alone.
        /// </summary>
        RecalculateData = Data | Recalc,
        Gallery = 0x10000,
        NewGallery = Gallery,
        Scroll = 0x20000,
        Initialize = 0x40000,
        ReInit = Initialize,
        REINIT_PAINTER = Initialize,
        ResetGDIP = Initialize,
        AxesChanged = 0x80000,
        /// <summary>
        /// AxesChanged | Layout, 0x81000.
        /// </summary>
        PanesChanged = AxesChanged | Layout,
        Series = 0x100000,
        SERIES = Series,
        Calculate = 0x200000,
        FullRecalc = Calculate,
        Data_RecalcXMinMax = Calculate,
        Redraw = 0x400000,
        Invalidate = Redraw,
        Update = Redraw,
        RedrawWindow = Redraw,
        RefreshView = Redraw,
        /// <summary>
        /// Redraw | Background is 0x400200; adding Scroll gives FullInvalidateMoveHScroll,
        /// 0x420200.
        /// </summary>
        FullInvalidate = Redraw | Background,
        FullInvalidateMoveHScroll = FullInvalidate | Scroll,
        Bar = 0x800000,
        BarUpdate = 0x1000000,
        ChildWindowUpdate = BarUpdate,
        RecalcAppearance = 0x2000000,
        // Everything below this line is a repaint request; the bits above it are modifiers.
        All = 0x3FFFFFF,
        /// <summary>
        /// Masking with All strips the modifier bits: (Redraw | NoSize) &amp; All is Redraw,
        /// 0x400000.
        /// </summary>
        ALL = All,
        RepaintAll = All,
        AllObjects = All,
        AllParts = All,
        WarpAll = All,
        /// <summary>
        /// All without Initialize: 0x3FFFFFF &amp; ~0x40000 is 0x3FBFFFF.
        /// </summary>
        ALL_EXCEPT_INIT = All & ~Initialize,
        /// <summary>
        /// Worked out: AllBars is 0x28C0, AllContent 0x310130, AllGraphics 0x700,
        /// AXIS_SCROLLBAR_CHART 0x2010F and FontChanged 0x1060.
        /// </summary>
        AllBars = Legend | DataGrid | ToolBar | MenuBar,
        AllContent = Data | Scale | Series | Gallery | Chart | Calculate,
        AllGraphics = Chart | Background | Border,
        AXIS_SCROLLBAR_CHART = Axes | Scroll | Chart,
        FontChanged = Layout | Scale | Legend,
        /// <summary>
        /// Works out to 0x3D903F: the sides, Data, Scale, Layout, Recalc, Gallery, Initialize,
        /// AxesChanged, Series and Calculate, but not Chart, Legend or Redraw.
        /// </summary>
        RemeasureMask = AllScales | Data | Scale | Layout | Recalc | Gallery | Initialize | AxesChanged | Series | Calculate,
        /// <summary>
        /// InviteAttributesChanged (0x4000000) and SerializeLoad (0x8000000) lie above All, so
        /// &amp; All removes them as well.
        /// </summary>
        InviteAttributesChanged = 0x4000000,
        SerializeLoad = 0x8000000,
        VersionChanged = SerializeLoad,
        /// <summary>
        /// NoSize, TextIsFormat and DataServerRetain each carry several names; every name in those
        /// lists stands for the same single bit.
        /// </summary>
        NoSize = 0x10000000,
        NO_RESIZE = NoSize,
        Soft = NoSize,
        TextIsFormat = 0x20000000,
        IgnorePointLabelSpacing = TextIsFormat,
        HideOverlapedLabels = TextIsFormat,
        DataServerRetain = 0x40000000,
        DesignRepaintSpecial = DataServerRetain,
        RequiresDesigntime = DataServerRetain,
        DESIGN_REFRESH = DataServerRetain,
        SERVICEABLE = DataServerRetain,
    }
    [System.Flags]
    public enum SmoothFlags
    {
        None = 0,
        AntiAlias = 0x1,
        HighQuality = 0x2,
        Text = 0x4,
        /// <summary>
        /// All is 0x7; Fast (0x8) lies outside it, so setting every bit takes All | Fast.
        /// </summary>
        All = AntiAlias | HighQuality | Text,
        Fast = 0x8,
        /// <summary>
        /// Second names for AntiAlias (0x1) and, below, for Text (0x4).
        /// </summary>
        Antialiasing = AntiAlias,
        TextAntialiasing = Text,
    }
    [System.Flags]
    public enum TitleFlags
    {
        /// <summary>
        /// Twelve single bits from 0x1 to 0x800, declared out of value order; Hidden (0x10) and
        /// Showing (0x400) are separate bits.
        /// </summary>
        Custom = 0x40,
        FixedDock = 0x2,
        ForceResize = 0x4,
        HasAxisMarks = 0x8,
        Hidden = 0x10,
        IgnoreLayout = 0x20,
        PlotAreaOnly = 0x1,
        RichText = 0x80,
        ScaleAxisStyle = 0x100,
        SetDock = 0x200,
        Showing = 0x400,
        ShowPending = 0x800,
    }
    [System.Flags]
    public enum ToolBarFlags
    {
        Dirty2 = 0x1,
        Hidden = 0x2,
        LayoutPending = 0x4,
        MenuOpen = 0x8,
        NoImages = 0x10,
        Vertical = 0x20,
    }
    public partial interface IAdornment : IDisposable
    {
        /// <summary>
        /// Both rectangles are passed by ref, so an adornment can move or shrink either one for its
        /// caller; flags is a plain int.
        /// </summary>
        void RecalcLayout(AdornmentItem item, ref Rectangle outerRect, ref Rectangle innerRect, int flags);
        /// <summary>
        /// The offset comes back through x and y.
        /// </summary>
        void GetInternalOffset(IAdornment adornment, DockArea dockArea, out int x, out int y);
        AdornmentFlags Flags { get; }
        IAdornmentHost Host { get; set; }
        Color Color { get; set; }
        void Draw(Graphics graphics, Rectangle rect, Color color);
    }
    public partial interface IAdornmentHost : IAmbientDisplay
    {
        /// <summary>
        /// GetElementInfo and SetElementInfo trade an object for each AdornmentElement, so the
        /// caller casts what it gets back; DrawElement may change screenRect, which is passed by
        /// ref.
        /// </summary>
        object GetElementInfo(IGraphicsEx g, AdornmentElement e);
        void SetElementInfo(AdornmentElement e, object value);
        void DrawElement(IGraphicsEx g, AdornmentElement e, ref Rectangle screenRect);
        IFrameAmbient FrameAmbient { get; }
        void OnAdornmentDirty(bool dirtyLayout, bool dirtyTexture);
        void RecalcLayout(bool even);
    }
    [System.Flags]
    public enum DrawTextStyles
    {
        /// <summary>
        /// None is 0; RichText (0x4) and Rtf (0x10) are separate bits.
        /// </summary>
        None = 0,
        LimitLineSpacing = 0x1,
        NoClipping = 0x2,
        RichText = 0x4,
        RightAlignBug = 0x8,
        Rtf = 0x10,
        SingleLine = 0x20,
        WordBreak = 0x40,
    }
    public partial interface IAmbient : IFrameAmbient
    {
        /// <summary>
        /// Through IFrameAmbient and IAmbientDisplay, an IAmbient also offers GetElementColor,
        /// LogicalToPhysical and the parameterless Repaint beside the Repaint(RepaintFlags) below.
        /// </summary>
        void UpdateScaleInfo(IGraphicsEx gx, bool printing, Rectangle bounds);
        void PrepareGraphics(IGraphicsEx gx);
        bool IsSeriesVisible(int series);
        Color GetDefaultSeriesColor(int index);
        Color GetPaletteColor(int index);
        string GetStringFromTable(string key);
        ICommand GetCommand(CommandId id);
        void ShowPropertiesDialog(object selection, int page);
        void AfterUserChange();
        void ReloadLegendBox();
        bool DesignMode { get; }
        bool RightToLeft { get; }
        bool HasExtensions { get; }
        IHighlightManager HighlightManager { get; }
        ILegendItemCollection[] LegendBoxItems { get; }
        CultureInfo Culture { get; }
        void Repaint(RepaintFlags flags);
        void SetFocus();
    }
    public partial interface IAmbientDisplay
    {
        Font AmbientFont { get; }
        void Repaint();
        Color GetElementColor(ElementColor color);
        int LogicalToPhysical(int size);
        void ShowContextMenu(Point location, IUIObject component, bool fromKeyboard);
        void RecalcLayout();
    }
    public partial interface IAssignDataProvider
    {
        /// <summary>
        /// Set-only: whoever assigns the provider cannot read it back through this interface.
        /// </summary>
        IDataProvider DataProvider { set; }
    }
    public partial interface IAttributeCollection
    {
        void SetTextByIndex(int index, string text);
    }
    public partial interface IBackgroundAdornment
    {
    }
    public partial interface IBorderPainter
    {
    }
    public partial interface IChartCompatible
    {
    }
    public partial interface ICollectionEditable
    {
        void EndEdit();
    }
    public partial interface ICollectionMember
    {
        void SetParent(IAttributeCollection _conditionalAttributesParent);
    }
    public partial interface ICommand
    {
        /// <summary>
        /// ID, ParentIndex and Position are read-only; Text, Style, State, Enabled, Checked and
        /// ImageIndex can be set. CommandStates holds Checked and Disabled bits of its own beside
        /// the Checked and Enabled properties.
        /// </summary>
        int ID { get; }
        string Text { get; set; }
        CommandStyles Style { get; set; }
        CommandStates State { get; set; }
        bool Enabled { get; set; }
        bool Checked { get; set; }
        int ImageIndex { get; set; }
        int ParentIndex { get; }
        int Position { get; }
        ISubCommandList SubCommands { get; }
        ICommandCollection Commands { get; }
    }
    /// <summary>The sub-commands of a command, as indexes of commands in its collection.</summary>
    public partial interface ISubCommandList : IEnumerable
    {
        /// <summary>
        /// IndexOf and Insert take a command index, and IndexOf gives back where that index stands
        /// in this list.
        /// </summary>
        int Count { get; }
        int this[int index] { get; }
        int IndexOf(int command);
        void Insert(int index, int command);
        void RemoveAt(int index);
        int SelectedIndex { get; set; }
        void SetSelector(int command);
    }
    /// <summary>
    /// Nine single bits from 0x1 to 0x100 and no zero name; a command with no state bits set has
    /// state 0.
    /// </summary>
    [System.Flags]
    public enum CommandStates
    {
        Checked = 0x1,
        Default = 0x2,
        Disabled = 0x4,
        Hidden = 0x8,
        Selector = 0x10,
        Modified = 0x20,
        Pushed = 0x40,
        Radio = 0x80,
        DropDown = 0x100,
    }

    public partial interface ICommandCollection
    {
        ICommandPaint Painter { get; set; }
        bool DelayedInit(bool force);
        void Init(ResourceSet objs, int imageWidth, int baseId, int lastId, int reserveBase, ILinkHost linkHost);
        int Merge(ResourceSet resourceSet, int offset);
        void Remove(int commandId);
        ILinkHost LinkHost { get; }
        /// <summary>
        /// Command IDs and indexes differ: GetCommandIndexFromID turns an ID into the kind of index
        /// that ISubCommandList holds.
        /// </summary>
        int GetCommandIndexFromID(int id);
        int ProcessPush(object detachableObject, int index, ICommand cmd, out int tag);
        bool PushCommand(object detachableObject, int index, ICommand cmd, bool multiLevelPopup, IUIObject uiObject);
        int ReserveCommands(int commandCount);
        void ResetReserved();
        bool IgnoreDirty { get; set; }
        void OnCommandChange(object sender, int position, int commandID, int oldIndex, int oldID);
        void OnDrawItem(Graphics graphics, Font font, int commandId, int tag, int left, int top, int width, int height, DrawItemCmdState state, int cx);
        Image LoadImage(string fileName);
        bool IsReserved(int cmdID);
        bool Interactive { get; set; }
        int GetGroupHead(ICommand cmd, out int fold);
    }
    public partial interface ICommandPaint
    {
        Font Font { get; set; }
        CommandPaintStyle Style { get; set; }
    }
    public partial interface ICommandUI
    {
        Font MenuFont { get; }
        Size MenuCheckSize { get; }
        bool IsClient { get; }
    }
    public partial interface IConditionHost
    {
        void Invalidate();
    }
    public partial interface IContainerX : ILinkHost
    {
        /// <summary>
        /// IContainerX inherits ILinkHost, so ResolveUrl and HasUrls come with it; CheckExtension
        /// returns a LicenseTypes and gives its message through error.
        /// </summary>
        LicenseTypes CheckExtension(string feature, out string error);
        string [] PaletteNames { get; set; }
        void SetDirty();
        bool ValidateSeriesGallery { get; set; }
        void NavigateToHyperlink(ILink link, bool postBack);
        Graphics CreateGraphics();
        void Invalidate(Rectangle rect);
        object Window { get; }
    }
    public partial interface IData
    {
        /// <summary>
        /// Series and Points are read-only here; IDataEx redeclares them with new as get/set.
        /// </summary>
        int Series { get; }
        int Points { get; }
        IDataArray X { get; }
        IDataArray Y { get; }
        IDataArray YFrom { get; }
        bool InterpolateHidden { get; }
        ILabelCollection GetValuesLegend(bool forceAlloc);
        int GetPointIndex(int point);
        int GetPointIndexFromOffset(int point);
        /// <summary>
        /// GetPointTotal returns the total and gives its positive and negative parts through outs;
        /// GetSeriesTotal returns its total with a max and a min instead.
        /// </summary>
        double GetPointTotal(int point, out double positives, out double negatives);
        double GetSeriesTotal(int series, out double max, out double min);
        bool IsHidden(int series, int value);
        void SuspendUpdate();
        void ResumeUpdate();
        int RealTimeDataOffset { get; }
        int RealTimeLabelOffset { get; }
        int RealTimeHeadPosition { get; }
    }
    public partial interface IDataAmbient : IAmbient
    {
        void InvalidatePoint(int nSeries, GalleryProp prop, bool nEverything, bool bEntireUpdate, int iPoint);
        void ScrollPlotArea(int areaOffset, bool bHorizontal, bool bProcessScrollHorizontal);
        PropertyDescriptorCollection CurrentDataSourceColumns { get; }
        PropertyDescriptorCollection GetDataSourceColumns(object dataSource);
    }
    public partial interface IDataArrayEx : IDataArray
    {
        void SetSize(int seriesCount, int pointCount, bool allocHidden);
        void Clear();
        CompactFormulaHandler CompactFormula { get; set; }
        void ReorderSeries(int[] colorOrder);
        void RemoveSeries(int series);
        /// <summary>
        /// Data links an array to its IDataEx, whose AdjustSize takes the array back as its first
        /// argument.
        /// </summary>
        IDataEx Data { get; set; }
        void ShiftData(int pointCount);
    }
    public partial interface IDataEx : IData
    {
        /// <summary>
        /// new hides IData's read-only Series and Points; a class with one public get/set Series
        /// property satisfies both interfaces, while code holding an IData still sees only the
        /// getters.
        /// </summary>
        new int Series { get; set; }
        new int Points { get; set; }
        void Clear();
        bool CommitChanges();
        void AdjustSize(IDataArrayEx array, int series, int point);
        void FitNewValue(int fromSeries, int toSeries, bool xValue, double val);
        void RandomIfNeeded(RandomFlags randomFlags);
        void ReorderSeries(int[] aSeries);
        void ShiftData(int offset);
        IDataEx CompactedData { get; }
    }
    public partial interface IDataProvider
    {
        /// <summary>
        /// Rows are read cursor-style through Position, Count, MoveNext and Current;
        /// GetItemProperties gives the columns as PropertyDescriptors, the kind TypedDescriptor
        /// supplies as read-only.
        /// </summary>
        event DataChangedEventHandler DataChanged;
        PropertyDescriptorCollection GetItemProperties();
        object Current { get; }
        int Position { get; set; }
        int Count { get; }
        bool MoveNext();
        DataProviderFlags Flags { get; }
    }
    public partial interface IDataProviderEx : IDataProvider
    {
        /// <summary>
        /// Both an IDataProvider itself and a holder of another one through DataProvider.
        /// </summary>
        PropertyDescriptorCollection PostColumnItems();
        bool DynamicSeriesIndex { get; }
        IDataProvider DataProvider { get; }
        FieldUsage CurrentFieldUsage { get; set; }
        bool ForceRandomData { get; set; }
        void SetDataSource(object value);
        int Series { get; set; }
        int Points { get; set; }
    }
    public partial interface IDataReader
    {
    }
    public partial interface IDataSheetAware
    {
    }
    public partial interface IDockableBar : IHitTest
    {
        /// <summary>
        /// Inherits IHitTest, so each bar answers HitTest(x, y); PaintTest takes the PaintBar bits
        /// of the paint at hand.
        /// </summary>
        bool Visible { get; set; }
        DockArea Dock { get; }
        int ZOrder { get; }
        bool PaintTest(PaintBar paintBar);
        int BarEvent(BarEvent x, object param);
        Control Control { get; }
        void AddToFrame(IFrame frame);
        int ExternalGap { get; }
        IFrame Frame { get; }
    }
    public partial interface IDockableBarMouse
    {
        bool OnMouseDown(MouseEventArgs e);
        bool OnMouseMove(MouseEventArgs e);
        bool OnMouseUp(MouseEventArgs e);
        void OnMouseLeave();
        void OnMouseEnter();
        void OnMouseHover();
        void OnCancel();
    }
    public partial interface IDualData
    {
        IDataEx Data { get; }
        IDataEx RawData { get; }
    }
    public partial interface IEngine3D
    {
        int AngleX { get; }
        int AngleY { get; }
        bool Rotated { get; }
        Shadow Shadow { get; }
    }
    public partial interface IExtensionX
    {
        void Attach(IContainerX container);
        void InitializeCommands(ICommandCollection commands);
        ExtensionInfo ExtensionInfo { get; }
    }
    /// <summary>An extension that paints on the chart; each method returns true when it did the painting.</summary>
    public interface IPaintX
    {
        bool PaintBefore(IGraphicsEx gx, Rectangle bounds, bool printing, int logX, int logY);
        bool PaintAfter(IGraphicsEx gx, Rectangle bounds, bool printing, int logX, int logY);
        bool PaintBackground(IGraphicsEx gx, Rectangle bounds, bool printing, int logX, int logY);
    }
    public enum IPaintXMethod
    {
        /// <summary>
        /// PaintBefore, PaintAfter and PaintBackground are numbered 0, 1 and 2 by their order,
        /// which is also the order of IPaintX's methods.
        /// </summary>
        PaintBefore,
        PaintAfter,
        PaintBackground,
    }
    /// <summary>An extension that handles the mouse on the chart; true when it took the event.</summary>
    public interface IMouseX
    {
        bool MouseDown(MouseEventArgs e);
        bool MouseMove(MouseEventArgs e);
        bool MouseUp(MouseEventArgs e);
    }
    public enum IMouseXMethod
    {
        /// <summary>
        /// Numbered 0 to 2 in the order of IMouseX's methods.
        /// </summary>
        MouseDown,
        MouseMove,
        MouseUp,
    }
    /// <summary>An extension that handles the keyboard on the chart; true when it took the event.</summary>
    public interface IKeyboardX
    {
        bool SetFocus(bool focused);
        bool KeyDown(KeyEventArgs e);
        bool KeyUp(KeyEventArgs e);
    }
    public enum IKeyboardXMethod
    {
        /// <summary>
        /// Numbered 0 to 2 in the order of IKeyboardX's methods.
        /// </summary>
        SetFocus,
        KeyDown,
        KeyUp,
    }
    /// <summary>An extension that works on the chart's data.</summary>
    public interface IDataX
    {
    }
    /// <summary>What an extension tells the chart about itself.</summary>
    public sealed class ExtensionInfo
    {
        [System.Flags]
        public enum Flag
        {
            None = 0,
            NoDesignTimeSerializeSeries = 0x1,
        }
        /// <summary>
        /// A public field that stays 0 (None) unless set. Its NoDesignTimeSerializeSeries is 0x1,
        /// while ChartFlags.NoDesignTimeSerializeSeries is 0x2000, so a cast from one enum to the
        /// other does not carry the flag across.
        /// </summary>
        public Flag Flags;
    }
    public partial interface IFrame
    {
    }
    public partial interface IFrameAmbient : IAmbientDisplay
    {
        void UpdateMargin(RepaintFlags flags);
        /// <summary>
        /// Both sizes are passed by ref, so the ambient fills or adjusts the caller's own values.
        /// </summary>
        void GetMargins(ref Size headSize, ref Size tailSize);
        bool IsSerializing { get; }
    }
    public partial interface IFrameClient
    {
    }
    public partial interface IGalleryDesign
    {
        /// <summary>
        /// Takes the yValues array and the Random from the caller, along with the counts and
        /// indexes of the point being made.
        /// </summary>
        void GetRandomData(double[] yValues, Random rnd, int points, int seriesIndex, int pointIndex, int totalSeries);
        void SetRange(double minY, double maxY);
        int DesiredSeries { get; }
        int DesiredPoints { get; }
        string GetLabel(int index);
    }
    public partial interface IGalleryType
    {
        void Reset();
        /// <summary>
        /// GetNumSeries and GetProperties both take a depth; GetProperties gives the gallery's
        /// GalleryProp bits for it.
        /// </summary>
        int GetNumSeries(int depth);
        GalleryProp GetProperties(int depth);
    }
    public partial interface IGalleryTypeEx
    {
    }
    public partial interface IGalleryTypeHitTest
    {
    }
    public partial interface IGridHost
    {
        void a(object sender, HighlightEventArgs e);
    }
    public partial interface IHighlightManager
    {
        /// <summary>
        /// The mouse methods take the IHighlightSource they come from, the same type that Ignore
        /// takes. GetState and CanHighlight have the same shape as IHighlightResolver's pair, and
        /// Resolver gives access to one.
        /// </summary>
        void HighlightItem(object item, HighlightEventArgs ea);
        void OnMouseMove(int x, int y, IHighlightSource source);
        void OnMouseHover(object sender, IHighlightSource source);
        void OnMouseLeave(IHighlightSource source);
        void OnMouseEnter(IHighlightSource source);
        IHighlightResolver Resolver { get; }
        HighlightState GetState(HighlightType type, object obj);
        Highlightable CanHighlight(HighlightType type, object obj);
        HighlightModes Mode { get; }
        bool Enabled { get; }
        void Ignore(IHighlightSource source);
        IUIObject GetUIObject(HighlightEventArgs e);
        int Lock(int lockCount);
        void GenerateEvent(HighlightEvent evt, IUIObject obj);
        event HighlightEventHandler Highlighted;
        void ShowHighlightedObject(IHitTestElement hitTestElement, MouseButtons mb);
        void ClearHighlight(object sender);
    }
    public partial interface IHighlightResolver
    {
        bool OnKey(bool down, KeyEventArgs e);
        HighlightState GetState(HighlightType itemType, object item);
        Highlightable CanHighlight(HighlightType itemType, object item);
    }
    public partial interface IHitTest
    {
        /// <summary>
        /// IUIObject inherits IHitTestElement, so what HitTest returns can be a UI object that
        /// carries HitType and ContextData.
        /// </summary>
        IHitTestElement HitTest(int x, int y);
    }
    public partial interface IHitTestElement
    {
        HitType HitType { get; }
        object ContextData { get; }
    }
    public partial interface ILabelCollection
    {
        void Clear();
        string this[int index] { get; set; }
        int CountNotEmpty { get; }
        int Count { get; }
        bool IsEmpty { get; }
        Size GetTextExtent(IGraphicsEx g, Font font, bool multiLine, out bool showText);
    }
    public partial interface ILegendBoxItem
    {
    }
    public partial interface ILegendItem
    {
    }
    public partial interface ILegendItemCollection
    {
        bool ShowInLegend { get; }
        int CountVisible();
        bool HasKeyLegends { get; }
        Size GetTextExtent(IGraphicsEx g, Font font, out bool canBreak, out Size xExtent);
        ILabelCollection Labels { get; }
    }
    public partial interface ILicense
    {
        string Extra { get; }
        bool Trial { get; }
        bool Expired { get; }
        string Serial { get; }
        string Message { get; }
        int DaysRemaining { get; }
    }
    public partial interface ILicenseKeySource
    {
        string GetLicense(Type type, string caller, ref LicenseFlags reason);
    }
    public partial interface ILink
    {
    }
    public partial interface ILinkHost
    {
        string ResolveUrl(string relativeUrl);
        string GetCrossPostUrl(string argument, string postUrl);
        string GetPostBackUrl(string point, bool useCookies);
    }
    public partial interface IListPersist
    {
        /// <summary>
        /// EnumeratedItemToIndex and ItemFromIndex go opposite ways between an item and its int[]
        /// index path, and SetItem stores an item at such a path; GetIndexes also gives the names
        /// of the indexes.
        /// </summary>
        int GetIndexes(out string[] indexesNames);
        void SetItem(int[] indexes, object item);
        void EnumeratedItemToIndex(object item, out int[] indexes, out object pureItem);
        object ItemFromIndex(int[] indexes);
        void Clear();
    }
    public partial interface IPaintDCHost
    {
        IUIObject BuildUIObject(object item);
    }
    public partial interface IPainter
    {
        void Paint(IGraphicsEx gfx, Rectangle rectangle);
    }
    public partial interface IPersistBase : IDisposable
    {
        /// <summary>
        /// Disposable. The value overloads take the value by ref with a default beside it and
        /// return a bool; the Enum overload returns the value instead, so the caller casts it back
        /// to its own enum type.
        /// </summary>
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
        /// <summary>
        /// An EventHandler of the same shape as the one ReflectionHelper.CreateInstance calls with
        /// each new object as sender and EventArgs.Empty.
        /// </summary>
        EventHandler CreateObjectDelegate { get; set; }
    }
    public partial interface IPersistable
    {
        // saving is true when the persist object writes (the writers pass true, the readers false).
        void Serialize(bool saving, IPersistBase ps);
    }
    internal partial interface IPropertyPageProvider : IUIObject
    {
    }
    public partial interface IRequiresAmbient
    {
        void SetAmbient(IAmbient ambient);
    }
    public partial interface IRequiresFrameAmbient
    {
        /// <summary>
        /// A class that implements both IRequiresAmbient and IRequiresFrameAmbient has two
        /// SetAmbient overloads; an IAmbient argument binds to the IAmbient one, the more specific,
        /// because IAmbient inherits IFrameAmbient.
        /// </summary>
        void SetAmbient(IFrameAmbient frameAmbient);
    }
    public partial interface IRequiresIndex
    {
        void SetIndex(int index);
    }
    public partial interface IScrollBarContainer
    {
    }
    public partial interface IToolBar
    {
        void Init(int[] indexList);
        bool HasItems { get; }
        ICommandCollection Commands { get; set; }
        bool Dirty { get; set; }
        ICollection Items { get; }
    }
    public partial interface IToolTipProvider
    {
        bool IsOnMe();
        string GetHelpTopic(Point tp);
        bool HasToolTips();
        string GetToolTipText(Point point);
    }
}
