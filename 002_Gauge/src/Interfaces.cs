/*
 * Internal contracts for the gauge engine: character layouts, fill and stroke styles, view
 * transforms between logical and device coordinates, resource readers and writers, clipping,
 * overlays, bindings, licensing and drawing surfaces. Several of them extend IDisposable, so their
 * owners must dispose of them.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Text;

/// <summary>
/// Supports tests one character, while SupportedCharacters reports whole categories as
/// CharacterSets flags.
/// </summary>
internal interface IDigitalAdapter
{
    bool Supports(char character);
    ChartFX.WinForms.Gauge.CharacterSets SupportedCharacters { get; }
    bool TreatAsSeparator(char character);
    ContainerNode GetSeparator(char character);
    ContainerNode GetDigit(char character);
    float CharacterHeight();
}

/// <summary>
/// GetCharacter and GetOutline each return the node tree for one character. Implementations must be
/// disposed.
/// </summary>
internal interface CharacterSetLayout : IDisposable
{
    ContainerNode GetCharacter(char character);
    ContainerNode GetOutline(char character);
    float CharacterWidth { get; }
}

internal interface INamedResource
{
    bool IsLoaded { get; }
    string Name { get; }
}

/// <summary>
/// Parts names which of fill, stroke, shadow, glow and reflection apply. Enabled can be switched
/// off without discarding the style.
/// </summary>
internal interface IFillStyle : IDisposable
{
    FillParts Parts { get; }
    FillSettings Fill { get; }
    StrokeSettings Stroke { get; }
    ChartFX.WinForms.Gauge.VectorialEngine.AdobeBlendingMode BlendingMode { get; }
    bool Enabled { get; set; }
}

internal interface IRadialScaleSegment
{
    float StartAngle { get; }
    float SweepAngle { get; }
    ChartFX.WinForms.Gauge.RadialScale Scale { get; }
}

internal interface IStripInfo
{
    float StartWidth { get; }
    float EndWidth { get; }
    ChartFX.WinForms.Gauge.BarBorder Border { get; }
    Color Color { get; }
    Color SecondaryColor { get; }
    HatchStyle HatchStyle { get; }
    ChartFX.WinForms.Gauge.StripFillType FillType { get; }
    double MinValue { get; }
    double MaxValue { get; }
    bool Visible { get; }
}

/// <summary>
/// Builds an IViewTransform for a render context. The caller disposes of the result.
/// </summary>
internal interface RenderingSystemFactory
{
    IViewTransform Create(ImageRenderContext context);
}

internal interface IValidatable
{
    bool Validate();
}

/// <summary>
/// Report takes the current step and whether the work is done. Reset starts a new run.
/// </summary>
internal interface IProgressReporter : IDisposable
{
    void Report(int step, bool done);
    void Reset();
}

internal interface ILayoutObserver
{
    void Attach(LayoutItem item);
    void Detach(LayoutItem item);
}

internal interface ILicenseInfo
{
    bool GetThrottle();
    bool IsExpired();
    string HasValidationFailure();
    string GetModeCode();
    string BuildSerial();
    int IsTrialExpired();
}

/// <summary>
/// Adds clipping, flushing and state checks to the size and resolution given by ImageRenderContext.
/// </summary>
internal interface RenderTarget : ImageRenderContext, IDisposable
{
    void SetClip(Rectangle bounds);
    void Flush();
    bool IsValid { get; }
    bool IsDirty { get; }
}

/// <summary>
/// Readers are chosen by resource category and writers by scope.
/// </summary>
internal interface IResourceProvider
{
    string GetName();
    IResourceReader GetReader(ResourceCategory category);
    IResourceWriter GetWriter(ResourceScope scope);
}

/// <summary>
/// Open and Close bracket any reading.
/// </summary>
internal interface IResourceReader : INamedResource
{
    void Open();
    void Close();
}

/// <summary>
/// ToDevice and ToLogical methods come in inverse pairs for points, sizes and single X and Y
/// values.
/// </summary>
internal interface IViewTransform : IDisposable
{
    PointF ToDevice(PointF point);
    PointF ToLogical(PointF point);
    float ToDeviceX(float value);
    float ToLogicalX(float value);
    SizeF ToDevice(SizeF size);
    float ToDeviceY(float value);
    float ToLogicalY(float value);
    SizeF ToLogical(SizeF size);
    RectangleF ViewBounds { get; }
    RectangleF DeviceBounds { get; }
    RectangleF ClientBounds { get; }
    Matrix GetMatrix();
    ChartFX.WinForms.Gauge.Customization.Orientation Orientation { get; }
}

internal interface ILicenseKeyReader
{
    /// <summary>
    /// The licence flags are passed by ref so the reader can say why it found no key.
    /// </summary>
    string ReadKey(Type type, string key, ref iy features);
}

/// <summary>
/// Parent links border contexts into a chain.
/// </summary>
internal interface IBorderContext
{
    bool HasBorder { get; }
    ChartFX.WinForms.Gauge.Customization.IMetaDataBorder Border { get; }
    GaugeCache Cache { get; }
    IBorderContext Parent { get; }
    SizeF Size { get; }
    ChartFX.WinForms.Gauge.Customization.Orientation Orientation { get; }
}

internal interface IDrawingSurface
{
    void DrawPoint(PointF point);
    void DrawPoint(PointF point, float size, Color color);
    void DrawRectangle(Color color, float width, RectangleF rectangle);
    void DrawPaths(Color color, float width, PathHitTarget[] targets);
    void DrawPaths(Color color, float width, GraphicsPath[] paths);
    void DrawRectangle(Color color, float width, RectangleF rectangle, RectangleStyle style);
    void FillPath(Color color, GraphicsPath path);
    void FillPaths(Color color, GraphicsPath[] paths);
    void FillRectangle(Color color, RectangleF rectangle);
    void FillRectangle(Color color, RectangleF rectangle, RectangleStyle style);
    void DrawOverlay(IOverlay overlay);
    void DrawMarker(MarkerShapes.Shape shape, Color color);
    /// <summary>
    /// Draws one node of an element at an offset into a given render layer.
    /// </summary>
    void DrawNode(ContainerNode node, ElementBase element, Offset offset, RenderLayer layer);
}

internal interface INodeVisitor
{
    void Visit(NodeInfo node);
}

internal interface IFileProvider
{
    Stream Open(string path, Encoding encoding);
    bool Exists(string path);
    string BasePath { get; }
}

internal interface IColorMap : ChartFX.WinForms.Gauge.Primitives.IColorable
{
    Color[] GetDefinedLinks();
    ChartFX.WinForms.Gauge.VectorialEngine.MaskTypes[] GetDefinedMasks();
}

internal interface ITextInfo
{
    Color TextColor { get; }
    string Text { get; }
    StringAlignment Alignment { get; }
    ChartFX.WinForms.Gauge.GaugeFont Font { get; }
}

internal interface IBindingItem
{
    object Value { get; }
    string Name { get; }
    BindingReference Reference { get; }
}

internal interface ImageRenderContext
{
    Size Size { get; }
    Size PhysicalSize { get; }
    int Resolution { get; }
}

internal interface BindableMemberCollection
{
    BindableMember[] ToArray();
}

internal interface IRegion
{
    float Start { get; }
    float End { get; }
    float Thickness { get; }
    bool IsInverted { get; }
    bool IsVisible { get; }
    ChartFX.WinForms.Gauge.Customization.FillerCoverage Coverage { get; }
    Orientation2 Orientation { get; }
    bool IsClosed { get; }
}

/// <summary>
/// Reset clears the region. IsEmpty tells whether any area remains after Intersect calls.
/// </summary>
internal interface IClipRegion : IDisposable
{
    void Reset();
    bool IsEmpty { get; }
    void Intersect(Region region);
}

internal interface ChildNode
{
    float Scale { get; set; }
    Offset Offset { get; set; }
    PointF Location { get; set; }
}

/// <summary>
/// Begin and End bracket any writing.
/// </summary>
internal interface IResourceWriter : INamedResource
{
    void Begin();
    void End();
}

/// <summary>
/// Enter and Leave are called around a container node and return a bool. CreateContext builds the
/// ClipContext that the other three methods receive.
/// </summary>
internal interface IClipHandler
{
    void Apply(ElementBase element, IClipRegion region, ClipContext context);
    bool Enter(ContainerNode node, IClipRegion region, ClipContext context);
    bool Leave(ContainerNode node, IClipRegion region, ClipContext context);
    ClipContext CreateContext(ClipSource source);
}

internal interface IBindingAdapter
{
    IBindingItem[] GetBindableMembers();
    void Add(IBindingItem item);
    void Bind(BindableMember member, object source, string path);
    void Bind(BindableMember member, string path);
    BindableMemberCollection GetBindingItems { get; }
}

/// <summary>
/// A fill style that can also be persisted and can build its outline as a GraphicsPath.
/// </summary>
internal interface IPathFillStyle : IFillStyle, ChartFX.WinForms.Internal.IPersistable
{
    bool IsClosed { get; }
    GraphicsPath CreatePath();
}

/// <summary>
/// Paths are added per node with a transform matrix. Bounds and IsEmpty describe what Draw will
/// paint.
/// </summary>
internal interface IOverlay : IDisposable
{
    bool IsEmpty();
    Rectangle Bounds();
    void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics);
    void AddPath(ContainerNode node, GraphicsPath path, Matrix matrix);
    void Register(ContainerNode node);
}

internal interface ITickInfo
{
    float Length { get; }
    float Width { get; }
    float Position { get; }
    int Count { get; }
}

internal interface ILabelOwner
{
    ChartFX.WinForms.Gauge.Primitives.ILabeledElement Element { get; }
    float Offset { get; }
}
