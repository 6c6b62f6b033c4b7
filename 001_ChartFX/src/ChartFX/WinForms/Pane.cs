/*
 * Each Pane is one band of a chart's plot rectangle, with its own Y axes, title, background color
 * or adornment, size proportion and separation. Layout runs in order: ComputeOffset measures the
 * title band and caches it in titleSize. UpdateOffsets then turns the pane's proportion and
 * running position into offsetFromMin and offsetFromMax, and GetInnerBounds and GetTitleBounds cut
 * the pane and its title out of the scale info's chart rectangle. Painting and HitTest read those
 * cached offsets. The ambient, set through IRequiresAmbient, carries repaint requests, colors and
 * commands, and IPersistable saves and loads the settings.
 */
namespace ChartFX.WinForms
{
  using ChartFX.WinForms.Internal;
  using System;
  using System.ComponentModel;
  using System.Drawing;

  /// <summary>
  /// Represents a continguous chart within a multi-area <see cref="Chart"/> in which each chart area is 
  /// rendered in the same drawing space, each area specifying its own data and rendering.
  /// </summary>
  [TypeConverter(typeof(ChartFX.WinForms.Internal.InstanceDescriptorConverter))]
  public class Pane : MarshalByRefObject, ChartFX.WinForms.Internal.IRequiresAmbient, ChartFX.WinForms.Internal.IRequiresIndex, ChartFX.WinForms.Internal.IPersistable, ChartFX.WinForms.Internal.IUIObject, IDisposable
  {
    /// <summary>
    /// Pixels reserved at a pane's leading edge when it has no title and no explicit separation,
    /// unless ComputeOffset is told to skip leading space.
    /// </summary>
    private const int DefaultLeadingSpace = 15;
    /// <summary>
    /// Pixels added after a non-empty title when Separation is negative, which means the default.
    /// </summary>
    private const int DefaultTitleSeparation = 4;
    /// <summary>
    /// Menu id that GetCommandMenu hands back for the pane's context menu.
    /// </summary>
    private const int PaneCommandMenu = 34;
    private IAmbient ambient;
    private AmbientColor backColor;
    private Title title;
    /// <summary>
    /// Pixels trimmed from the chart rectangle on each side of the pane's extent, set by
    /// UpdateOffsets and cleared by ResetOffsets.
    /// </summary>
    private int offsetFromMin;
    private int offsetFromMax;
    /// <summary>
    /// Relative share of the chart length this pane gets compared with the other panes; defaults to
    /// 1.
    /// </summary>
    private double proportion;
    /// <summary>
    /// A negative value selects the default spacing in ComputeOffset.
    /// </summary>
    private int separation;
    /// <summary>
    /// Title band size cached by ComputeOffset; it stays -1 until that method runs, and
    /// UpdateOffsets and GetTitleBounds read it afterwards.
    /// </summary>
    private int titleSize;
    private AxisYCollection axes;
    private IAdornment background;
    /// <summary>
    /// Position of this pane in its collection; it is -1 until an index is assigned.
    /// </summary>
    private int index;
    private bool visible;

    /// <summary>
    /// Constructor
    /// </summary>
    public Pane() : this(null)
    {
      // nothing more to do in this constructor
    }

    /// <summary>
    /// Constructor
    /// </summary>
    /// <param name="index">The index of the pane added in the collection.</param>
    public Pane(int index) : this(null)
    {
      // Overwrites the -1 that the chained constructor stores.
      this.index = index;
    }

    /// <summary>
    /// Both public constructors pass a null ambient here, so the ambient must be supplied later
    /// through IRequiresAmbient.SetAmbient before repaints or colors can reach the chart.
    /// </summary>
    internal Pane(IAmbient ambient)
    {
      this.ambient = ambient;
      this.index = -1;
      // Negative separation means "use defaults" in ComputeOffset.
      separation = -1;
      proportion = 1;
      // Marks the title band as not yet measured.
      titleSize = -1;
      // The axes collection receives this pane as its owner, so the axes can reach back to it.
      this.axes = new AxisYCollection(ambient, this);
      // Until set explicitly, the back color resolves from the chart's Chart element color through
      // the ambient.
      backColor = new AmbientColor(ElementColor.Chart);
      this.visible = true;
    }

    /// <summary>
    /// Passes the new ambient down to the axes and the title so that all three share the same host.
    /// </summary>
    void IRequiresAmbient.SetAmbient(IAmbient ambient)
    {
      this.ambient = ambient;
      AmbientUtils.SetAmbient(this.axes, ambient);
      AmbientUtils.SetAmbient(title, ambient);

      // Re-applies the Near default, so a title attached here gets the same alignment default as
      // one created by the Title getter.
      if (title != null)
        title.AlignmentDefault = StringAlignment.Near;
    }

    void IRequiresIndex.SetIndex(int index)
    {
      this.index = index;
    }

    /// <summary>
    /// Handles both saving and loading. The ref parameters are read or written depending on the
    /// direction, and each key is given its default value.
    /// </summary>
    void IPersistable.Serialize(bool saving, IPersistBase persist)
    {
      FileContents contents;
      contents = (FileContents)persist.FileContents;

      persist.Serialize("Index", ref this.index, 0);
      persist.Serialize("Proportion", ref proportion, 1);
      persist.Serialize("Separation", ref separation, -1);

      // Colors and the background adornment are stored only when the persisted contents include
      // colors and styles.
      if ((contents & FileContents.ColorsAndStyles) != 0)
      {
        backColor.Serialize("BackColor", persist);
        this.background = (IAdornment)persist.Serialize("InsideBackground", this.background, null, ObjFlags.SubObject);
      }

      // KeepInstance keeps the existing axes collection object, so references held elsewhere stay
      // valid after loading.
      this.axes = (AxisYCollection)persist.Serialize("Axes", this.axes, "AxisYCollection", ObjFlags.Collection | ObjFlags.KeepInstance);

      // The title is stored only when titles are part of the persisted contents.
      if ((contents & FileContents.Titles) != 0)
        title = (Title)persist.Serialize("Title", title, "Title", ObjFlags.Default);

      persist.Serialize("Visible", ref this.visible, true);
    }

    /// <summary>
    /// Disposes the axes and the title, if one exists. The background adornment is not disposed
    /// here.
    /// </summary>
    void IDisposable.Dispose()
    {
      ((IDisposable)this.axes).Dispose();
      if (title != null)
        ((IDisposable)title).Dispose();
    }
    
    /// <summary>
    /// Does nothing while no ambient is attached, for example on a pane built with a public
    /// constructor and not yet added to a chart.
    /// </summary>
    private void RequestRepaint()
    {
      if (ambient != null)
        ambient.Repaint(RepaintFlags.RepaintAll);
    }
    
    private void RequestRepaint(RepaintFlags flags)
    {
      if (ambient != null)
        ambient.Repaint(flags);
    }
    
    /// <summary>
    /// Measures the band the title takes and caches it in titleSize. Examples: a 12-pixel title
    /// with separation -1 gives 12 + 4 = 16; no title with separation 6 gives 6; no title with
    /// separation -1 gives 15, or 0 when noLeadingSpace is true.
    /// </summary>
    internal int ComputeOffset(IGraphicsEx gx, bool noLeadingSpace)
    {
      int size;

      size = 0;

      if (title != null)
        size = title.GetTextHeight(gx);

      // An explicit separation replaces the default gap only when the title has height; without a
      // title it becomes the whole band.
      if (size > 0)
        size += separation >= 0? separation: DefaultTitleSeparation;
      else if (separation >= 0)
        size += separation;
      else
        size += noLeadingSpace? 0: DefaultLeadingSpace;

      // The cached value feeds UpdateOffsets and GetTitleBounds, so this must run before either in
      // each layout pass.
      return titleSize = size;
    }
    
    /// <summary>
    /// Skipped for hidden panes, so their axes reserve no space in the bounds.
    /// </summary>
    internal void PaintAxes(ScaleInfoBase scaleInfo, IGraphicsEx gx, RepaintFlags flags, ref Rectangle bounds)
    {
      if (!this.visible)
        return;

      this.axes.PaintAxes(scaleInfo, gx, flags, ref bounds);
    }
    
    /// <summary>
    /// Lays out every axis of the pane between start and end, using the offsets from the last
    /// UpdateOffsets call.
    /// </summary>
    internal void PaintAxisRange(ScaleInfoBase scaleInfo, IGraphicsEx gx, int start, int end)
    {
      if (!this.visible)
        return;

      foreach (Axis axis in this.axes)
        axis.LayoutAxis(scaleInfo, gx, start, end, offsetFromMin, offsetFromMax);
    }

    /// <summary>
    /// Draws the title during the Before phase, then lets the axes collection add its own paint
    /// flags. A hidden pane reports None so that nothing is painted for it.
    /// </summary>
    internal AxisPaint ResolveAxisPaint(MarkPainter painter, Rectangle[] clipRects, AxisPaint axisPaint)
    {
      if (!this.visible)
        return AxisPaint.None;

      if ((axisPaint & AxisPaint.Before) != 0)
        this.DrawTitle(painter);

      axisPaint = this.axes.CollectPaint(painter, clipRects, axisPaint);

      return axisPaint;
    }
    
    /// <summary>
    /// Draws the pane background in 3D or flat style. When paintAxes is set, it then refreshes the
    /// axes' scales.
    /// </summary>
    internal void PaintPane(MarkPainter painter, IAdornment adornment, bool paintAxes)
    {
      if (!this.visible)
        return;

      if (painter.IsFlag(AttributesFlags.Show3D))
        this.Paint3DBackground(painter);
      else
        this.PaintFlatBackground(painter, adornment);

      if (paintAxes)
        ((AxisCollection)this.axes).UpdateScale(painter);
    }
    
    /// <summary>
    /// Fills the inner bounds with the back color or an adornment, then draws the frame edges for
    /// the current axes style.
    /// </summary>
    private void PaintFlatBackground(PaintMarkBase painter, IAdornment adornment)
    {
      Color fillColor;
      bool fill;
      Rectangle bounds;
      bool drawLeft = false;
      bool drawRight = false;
      bool drawTop = false;
      bool drawBottom = false;
      UsedMargins leftMargin;
      UsedMargins rightMargin;
      UsedMargins bottomMargin;
      UsedMargins topMargin;
      Color lineColor;
      Axis axis;
      Pen pen;

      // Monochrome output drops the fill color, so only an adornment can fill the pane.
      if (painter.IsStyle(ChartStyles.Monochrome))
        fillColor = Color.Transparent;
      else
        fillColor = this.BackColor;

      // The pane's own Background adornment overrides the one passed in by the caller.
      if (this.Background != null)
        adornment = this.background;

      fill = fillColor != Color.Transparent || adornment != null;
      bounds = this.GetInnerBounds(painter.m_scaleInfo);

      // Fills only when there is something to paint and the painter's paint-bar flags include the
      // background.
      if (fill && (painter.m_wPaintBar & PaintBar.Background) != 0)
      {
        // CurrentObject is set to this pane only while the fill is drawn, then cleared.
        painter.m_gx.CurrentObject = this;
        ChartUtilities.PaintPlotBackground(painter.m_gx, ref bounds, adornment, fillColor);
        painter.m_gx.CurrentObject = null;
      }

      switch (painter.m_axesStyle)
      {
      case AxesStyle.None:
        return;
      // In color mode Frame3D draws one sunken edge around the area, grown by one pixel, and stops
      // there. In monochrome it falls through to the plain line drawing.
      case AxesStyle.Frame3D:
        if (!painter.IsStyle(ChartStyles.Monochrome))
        {
          Color edgeColor;

          bounds.Width += 1;
          bounds.Height += 1;
          edgeColor = this.BackColor;

          // A fully transparent back color would leave the edge invisible, so the edge takes the
          // chart's Background element color instead.
          if (edgeColor.A == 0)
            edgeColor = ((IAmbientDisplay)Ambient).GetElementColor(ElementColor.Background);

          SimpleBorderCore.DrawEdge(painter.m_gx, ref bounds, BorderCoreType.Flat | BorderCoreType.SunkenOuter, BorderCoreFlag.Rect, edgeColor, false);
          return;
        }
        break;
      case AxesStyle.Math:
      case AxesStyle.FlatFrame:
        break;
      default:
        return;
      }

      // In Math style only the sides whose margins are in use get a line; the other styles that
      // reach this point draw all four sides.
      if (painter.m_axesStyle == AxesStyle.Math)
      {
        // For a horizontal chart the margin bits are rotated: the pane's left side checks the
        // Bottom margin, its top side checks the Right margin, and so on.
        if (painter.m_scaleInfo.m_bHorizontal)
        {
          leftMargin = UsedMargins.Bottom;
          rightMargin = UsedMargins.Top;
          bottomMargin = UsedMargins.Left;
          topMargin = UsedMargins.Right;
        }
        else
        {
          leftMargin = UsedMargins.Left;
          rightMargin = UsedMargins.Right;
          bottomMargin = UsedMargins.Bottom;
          topMargin = UsedMargins.Top;
        }

        drawLeft = (painter.m_scaleInfo.m_usedMargins & leftMargin) != 0;
        drawRight = (painter.m_scaleInfo.m_usedMargins & rightMargin) != 0;
        drawBottom = (painter.m_scaleInfo.m_usedMargins & bottomMargin) != 0;
        drawTop = (painter.m_scaleInfo.m_usedMargins & topMargin) != 0;
      }
      else
      {
        drawLeft = drawRight = drawTop = drawBottom = true;
      }

      // Black in monochrome; otherwise Color.Empty is passed to the axis line's CreatePen.
      lineColor = painter.IsStyle(ChartStyles.Monochrome)? Color.Black: Color.Empty;

      // The left and right edges use the Y axis line style and the top and bottom edges use the X
      // axis line style. An inverted axis swaps the start and end points of its lines.
      axis = painter.m_axisY;
      pen = axis.Line.CreatePen(lineColor);
      try
      {
        if (drawLeft)
        {
          if ((axis.Style & AxisStyles.Inverted) == 0)
            painter.m_gx.DrawLine(pen, bounds.Left, bounds.Bottom, bounds.Left, bounds.Top);
          else
            painter.m_gx.DrawLine(pen, bounds.Left, bounds.Top, bounds.Left, bounds.Bottom);
        }

        if (drawRight)
        {
          if ((axis.Style & AxisStyles.Inverted) == 0)
            painter.m_gx.DrawLine(pen, bounds.Right, bounds.Bottom, bounds.Right, bounds.Top);
          else
            painter.m_gx.DrawLine(pen, bounds.Right, bounds.Top, bounds.Right, bounds.Bottom);
        }
      }
      finally { if (pen != null) pen.Dispose(); }

      axis = painter.m_axisX;
      pen = axis.Line.CreatePen(lineColor);
      try
      {
        if (drawTop)
        {
          if ((axis.Style & AxisStyles.Inverted) == 0)
            painter.m_gx.DrawLine(pen, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
          else
            painter.m_gx.DrawLine(pen, bounds.Right, bounds.Top, bounds.Left, bounds.Top);
        }

        if (drawBottom)
        {
          if ((axis.Style & AxisStyles.Inverted) == 0)
            painter.m_gx.DrawLine(pen, bounds.Left, bounds.Bottom, bounds.Right, bounds.Bottom);
          else
            painter.m_gx.DrawLine(pen, bounds.Right, bounds.Bottom, bounds.Left, bounds.Bottom);
        }
      }
      finally { if (pen != null) pen.Dispose(); }
    }
    
    /// <summary>
    /// Draws the wall and floor cuboids for Frame3D or FlatFrame, or three axis lines for Math.
    /// Every other style draws nothing.
    /// </summary>
    private void Paint3DBackground(PaintMarkBase painter)
    {
      ScaleInfoBase scaleInfo;
      bool hasFloor;
      Color color;
      int wallWidth;
      Rectangle bounds;

      #region Init
      scaleInfo = painter.m_scaleInfo;
      hasFloor = scaleInfo.HasFloor;

      if (painter.IsStyle(ChartStyles.Monochrome))
        color = Color.Transparent;
      else
        color = this.BackColor;

      // Converts the logical wall width to physical units once; it is used for every cuboid below.
      wallWidth = painter.m_scaleInfo.LogicalToPhysical(scaleInfo.m_wallWidth);
      bounds = this.GetInnerBounds(scaleInfo);

      // Cleared first so that lines drawn in the Math branch are not tagged with this pane.
      painter.m_gx.CurrentObject = null;
      #endregion Init

      switch (painter.m_axesStyle)
      {
      case AxesStyle.None:
        return;

      #region Frame3D
      case AxesStyle.Frame3D:
      case AxesStyle.FlatFrame:
        {
          Pen borderPen;
          bool disposePen;
          Brush brush;
          bool scrollable;
          int xWallWidth;
          int floorWidth;
          Point3D start = new Point3D();
          Point3D end = new Point3D();

          // A transparent color is replaced by the chart's Background element color, except in
          // monochrome, where it stays transparent.
          if (!painter.IsStyle(ChartStyles.Monochrome) && color.A == 0)
            color = ((IAmbientDisplay)Ambient).GetElementColor(ElementColor.Background);

          borderPen = painter.CreateBorderPen(color, BorderEffect.Opposite, out disposePen);
          brush = new SolidBrush(color);
          painter.m_engine3D.SelectColor(painter.m_gx, brush, color, BorderEffect.None);

          // When scrolling is enabled and an axis auto-scrolls, the wall or floor along that axis
          // is at least 8 units thick. For example, a wall width of 3 becomes 8.
          scrollable = scaleInfo.IsStyle(ChartStyles.ScrollBars) && scaleInfo.IsStyle(ChartStyles.AllowScroll);
          xWallWidth = scrollable && painter.m_axisY.AutoScroll? Math.Max(wallWidth, 8): wallWidth;
          floorWidth = scrollable && painter.m_axisX.AutoScroll? Math.Max(wallWidth, 8): wallWidth;

          painter.m_gx.CurrentObject = this;

          #region X wall

          start.x = scaleInfo.m_xWall;
          // m_x3DSig sets which direction from m_xWall the X wall grows.
          end.x = scaleInfo.m_xWall + xWallWidth * scaleInfo.m_x3DSig;
          start.y = bounds.Y;
          // With a floor, the X wall extends down past the pane bottom so that it also covers the
          // floor's thickness.
          end.y = bounds.Bottom + (hasFloor? floorWidth: 0);
          // Depth runs 0 to zMax + wallWidth when m_zSig is positive, or from -wallWidth to zMax
          // otherwise, so the wall covers the wall depth on that side.
          start.z = scaleInfo.m_zSig > 0? 0: -wallWidth;
          end.z = scaleInfo.m_zSig > 0? scaleInfo.m_zMax + wallWidth: scaleInfo.m_zMax;

          painter.m_engine3D.Cuboid(painter.m_gx, start, end, brush, borderPen, null, Face.All, Flag3D.None);

          #endregion X wall

          #region Z wall

          // Only x and z are reset for the Z wall; its vertical extent is the one set for the X
          // wall above.
          start.x = bounds.Left;
          end.x = bounds.Right;
          start.z = scaleInfo.m_zWall;
          end.z = scaleInfo.m_zWall + wallWidth * scaleInfo.m_zSig;

          painter.m_engine3D.Cuboid(painter.m_gx, start, end, brush, borderPen, null, Face.All, Flag3D.None);

          #endregion Z wall

          #region Floor

          // The floor is a slab of floorWidth below the pane bottom, spanning the full depth from
          // 0 to zMax.
          if (hasFloor)
          {
            start.x = bounds.Left;
            end.x = bounds.Right;
            start.y = bounds.Bottom;
            end.y = bounds.Bottom + floorWidth;
            start.z = 0;
            end.z = scaleInfo.m_zMax;

            painter.m_engine3D.Cuboid(painter.m_gx, start, end, brush, borderPen, null, Face.All, Flag3D.None);
          }

          #endregion Floor

          brush.Dispose();

          // The border pen is disposed only when CreateBorderPen reported that it made a new one.
          if (disposePen)
            borderPen.Dispose();

          painter.m_gx.CurrentObject = null;
        }
        return;
      #endregion Frame3D

      #region Math
      case AxesStyle.Math:
        {
          Color lineColor;
          Pen pen;

          lineColor = painter.IsStyle(ChartStyles.Monochrome)? Color.Black: Color.Empty;

          pen = painter.m_axisY.Line.CreatePen(lineColor);

          // Vertical line at the X wall from one pixel above the top to the bottom, at depth 0.
          painter.m_engine3D.DrawLine(painter.m_gx, pen, scaleInfo.m_xWall, bounds.Y - 1, 0, scaleInfo.m_xWall, bounds.Bottom, 0);

          pen.Dispose();

          pen = painter.m_axisX.Line.CreatePen(lineColor);

          // The X axis pen draws the bottom edge, one pixel wider on the right, and then a depth
          // line at the X wall running from 0 to zMax.
          painter.m_engine3D.DrawLine(painter.m_gx, pen, bounds.Left, bounds.Bottom, 0, bounds.Right + 1, bounds.Bottom, 0);

          painter.m_engine3D.DrawLine(painter.m_gx, pen, scaleInfo.m_xWall, bounds.Bottom, 0, scaleInfo.m_xWall, bounds.Bottom, scaleInfo.m_zMax);

          pen.Dispose();
        }
        return;
      #endregion Math

      default:
        return;
      }
    }
    
    /// <summary>
    /// Draws the title in the band above the pane. The highlight state is queried only when
    /// highlighting is active; otherwise it is Never.
    /// </summary>
    private void DrawTitle(MarkPainter painter)
    {
      Rectangle bounds;
      HighlightState state;

      if (!this.IsTitleVisible(painter))
        return;

      bounds = this.GetTitleBounds(painter.m_scaleInfo);
      state = HighlightState.Never;

      if (painter.m_modeHighlight != 0)
        state = painter.m_highlightManager.Resolver.GetState(HighlightType.Pane, this);

      title.DrawWithHighlight(painter, null, ref bounds, true, state);
    }
    
    /// <summary>
    /// No title is drawn in a rotated view.
    /// </summary>
    private bool IsTitleVisible(PaintMarkBase painter)
    {
      return title != null && !painter.m_rotatedView;
    }
    
    /// <summary>
    /// Checks the axes first, then the pane's inner area (unless skipInside), then the title. An
    /// axis therefore wins over the pane area it overlaps. Returns null for a hidden pane or a
    /// miss.
    /// </summary>
    internal IUIObject HitTest(MarkPainter painter, Rectangle[] clipRects, int x, int y, bool skipInside)
    {
      IUIObject hit;
      Rectangle titleBounds;
      Rectangle innerBounds;

      if (!this.visible)
        return null;

      hit = this.axes.FindUIObject(painter, clipRects, x, y, skipInside);

      if (hit != null)
        return hit;

      if (!skipInside)
      {
        innerBounds = this.GetInnerBounds(painter.m_scaleInfo);

        if (innerBounds.Contains(x, y))
          return this;
      }

      if (this.IsTitleVisible(painter))
      {
        titleBounds = this.GetTitleBounds(painter.m_scaleInfo);

        if (titleBounds.Contains(x, y))
          return this.title;
      }

      return null;
    }
    
    /// <summary>
    /// Cuts the pane out of the chart rectangle using the current offsets; a hidden pane returns an
    /// empty rectangle. Vertical example: chart Y 0 and height 400, offsetFromMax 10 and
    /// offsetFromMin 210 give Y 10 and height 180.
    /// </summary>
    internal Rectangle GetInnerBounds(ScaleInfoBase scaleInfo)
    {
      if (!this.visible)
        return Rectangle.Empty;

      Rectangle bounds;
      bounds = scaleInfo.m_rcChart;
      
      if (scaleInfo.m_bHorizontal)
      {
        bounds.X += offsetFromMin;
        bounds.Width -= offsetFromMin + offsetFromMax;
      }
      else
      {
        bounds.Y += offsetFromMax;
        bounds.Height -= offsetFromMin + offsetFromMax;
      }
      
      return bounds;
    }
    
    /// <summary>
    /// The title band sits just outside the pane's inner area, shifted by the 3D depth
    /// displacement. Vertically its bottom lies one pixel below the inner top edge, so it spans
    /// titleSize pixels above the pane.
    /// </summary>
    private Rectangle GetTitleBounds(ScaleInfoBase scaleInfo)
    {
      Rectangle bounds;
      bounds = scaleInfo.m_rcChart;

      bounds.Y -= scaleInfo.m_zDesp;
      bounds.X += scaleInfo.m_zDesp;

      int size;

      size = this.titleSize;

      if (scaleInfo.m_bHorizontal)
      {
        bounds.X = bounds.Right - offsetFromMax - 1;
        bounds.Width = size;
      }
      else
      {
        bounds.Y += offsetFromMax - size + 1;
        bounds.Height = size;
      }
      
      return bounds;
    }
    
    /// <summary>
    /// Docks the title on the left for horizontal charts and at the bottom for vertical ones, which
    /// matches the side GetTitleBounds uses.
    /// </summary>
    internal void UpdateTitleDock(ScaleInfoBase scaleInfo)
    {
      if (this.title != null)
        this.title.Dock = scaleInfo.m_bHorizontal ? DockArea.Left : DockArea.Bottom;
    }
    
    /// <summary>
    /// Adds this pane's title size to the running start offset and subtracts it from the end
    /// offset. Both are ref parameters, so the change carries into the caller's later calls.
    /// Example: length 300, total 3, position 1, proportion 1, titleSize 10 and both offsets 0 give
    /// offsetFromMin -10 and offsetFromMax 210.
    /// </summary>
    internal void UpdateOffsets(int length, double position, double total, ref int startOffset, ref int endOffset)
    {
      startOffset += titleSize;
      endOffset -= titleSize;

      offsetFromMin = (int) ((position - proportion) * length / total + endOffset);
      offsetFromMax = (int) ((total - position) * length / total + startOffset);
    }
    
    internal int OffsetFromMin
    {
      get
      {
        return offsetFromMin;
      }
    }
    
    internal int OffsetFromMax
    {
      get
      {
        return offsetFromMax;
      }
    }

    /// <summary>
    /// With zero offsets, GetInnerBounds returns the whole chart rectangle.
    /// </summary>
    internal void ResetOffsets()
    {
      offsetFromMin = offsetFromMax = 0;
    }

    #region IUIObject Members

    internal int Index
    {
      get
      {
        return this.index;
      }
    }
    
    internal IAmbient Ambient
    {
      get
      {
        return ambient;
      }
    }

    HitType IHitTestElement.HitType
    {
      get
      {
        return HitType.Pane;
      }
    }

    object IHitTestElement.ContextData
    {
      get
      {
        return null;
      }
    }
    
    /// <summary>
    /// Before returning the menu id, enables Edit Title only when titles may be changed and the
    /// pane has no title or a title without rich text.
    /// </summary>
    int ChartFX.WinForms.Internal.IUIObject.GetCommandMenu()
    {
      ambient.GetCommand(CommandId.EditTitle).Enabled = ambient.ScaleInfo.IsChangeAllowed(AllowChanges.Titles) && (title == null || !title.RichText);

      return PaneCommandMenu;
    }
    
    void ChartFX.WinForms.Internal.IUIObject.OnCommandEvent(object sender, CommandsEventArgs args, ref bool handled)
    {
      CommandId command;
      Color currentColor;
      Color paletteColor;

      // nID carries the command; for Color, nID2 picks the palette entry.
      command = (CommandId) args.nID;

      switch (command)
      {
      case CommandId.EditTitle:
        handled = false;
        // The Title getter creates a title if none exists, so an edit can start on a pane without
        // one. handled is set to false.
        this.Title.BeginEdit();
        break;
      case CommandId.Color:
        currentColor = this.BackColor;
        paletteColor = ambient.GetPaletteColor(args.nID2);

        // A fully transparent pane color changes the chart's BackColor. A color taken from the
        // ambient changes the chart's PlotAreaColor and keeps its alpha. Otherwise the pane's own
        // color changes and keeps its own alpha. These casts require the ambient to be a Chart.
        if (currentColor.A == 0)
          ((Chart) ambient).BackColor = paletteColor;
        else if (this.backColor.IsFromAmbient)
        {
          ((Chart) ambient).PlotAreaColor = ChartUtilities.WithAlpha((int) ((Chart) ambient).PlotAreaColor.A, ambient.GetPaletteColor(args.nID2));
        }
        else
          this.BackColor = ChartUtilities.WithAlpha((int) this.backColor.Get(null).A, paletteColor);
        break;
      default:
        // Commands not handled here are passed on by setting bContinue.
        args.bContinue = true;
        break;
      }
    }
    
    string ChartFX.WinForms.Internal.IUIObject.GetString(UIString kind)
    {
      switch (kind)
      {
      // Gives the title text as the name; with no title it falls through to an empty string.
      case UIString.Name:
        if (title != null)
          return title.Text;
        break;
      case UIString.Info:
        // Formats 'B', a comma and the index; index 2 gives "B,2".
        return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1}", 'B', this.index);
      default:
        break;
      }

      return string.Empty;
    }

    object ChartFX.WinForms.Internal.IUIObject.GetValue(UIValue kind)
    {
      switch (kind)
      {
      case UIValue.Color:
        return this.BackColor;
      default:
        break;
      }

      return null;
    }

    bool IUIObject.MouseTrack(int x, int y)
    {
      return false;
    }
    
    #endregion

    /// <summary>
    ///  Returns a string representation of the current <see cref="Pane"/>.
    /// </summary>
    public override string ToString()
    {
      // Shows a one-based number: index 0 gives "Pane #1", and the unassigned index -1 gives "Pane
      // #0".
      return "Pane #" + (this.index+1).ToString(System.Globalization.CultureInfo.InvariantCulture);
    }

    #region Properties

    /// <summary>
    /// Obtains or sets a boolean value indicating whether this pane is visible.
    /// </summary>
    /// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
    /// </requirements>
    [NotifyParentProperty(true), DefaultValue(true), EldevexDescription("Pane.Visible")]
    public bool Visible
    {
      get
      {
        return this.visible;
      }
      set
      {
        // AxesChanged is included because hiding a pane also removes its axes from layout and
        // painting.
        this.visible = value;
        this.RequestRepaint(RepaintFlags.AxesChanged | RepaintFlags.RepaintAll);
      }
    }

    /// <summary>
    /// Accesses the collection of <see cref="AxisY"/> objects.
    /// </summary>
    /// 
    /// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
    /// </requirements>
    ///
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public AxisYCollection Axes
    {
      get
      {
        return this.axes;
      }
    }
    
    ///<summary>
    /// Obtains or sets current <see cref="AxisY"/>.
    ///</summary>
		/// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
    ///</requirements>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Content), EldevexDescription("Pane.AxisY")]
    public AxisY AxisY
    {
      get
      {
        // Returns the first axis of the collection.
        return this.axes[0];
      }
    }
    
    /// <summary>
    /// Gets or sets the <see cref="Pane.Proportion"/> of this pane relative to others.
    /// </summary>
		/// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
    /// </requirements>
    [NotifyParentProperty(true), DefaultValue(1.0), EldevexDescription("Pane.Proportion")]
    public double Proportion
    {
      get
      {
        return proportion;
      }
      set
      {
        // Setting a new proportion asks for a repaint with PanesChanged, so the pane sizes are
        // laid out again.
        proportion = value;
        this.RequestRepaint(RepaintFlags.PanesChanged | RepaintFlags.RepaintAll);
      }
    }
    
    /// <summary>
    /// Allows to define the space between each successive <see cref="Pane"/> object.
    /// </summary>
		/// <requirements>
		/// <b>Member of: </b><see cref="Pane"/>
		/// <b>Restrictions: </b>
		///  The separation is given in pixels.
		///  Use -1 to use the default separation.
		///</requirements>
    [DefaultValue(-1), EldevexDescription("Pane.Separation"), NotifyParentProperty(true)]
    public int Separation
    {
      get
      {
        return separation;
      }
      set
      {
        separation = value;
        this.RequestRepaint(RepaintFlags.PanesChanged | RepaintFlags.RepaintAll);
      }
    }
    
    /// <summary>
    /// Gets or sets the header drawn above each <see cref="Pane"/>.
    /// </summary>
    /// <requirements>
		/// <b>Member of: </b><see cref="Pane"/>
		///</requirements>
    [TypeConverter(typeof(System.ComponentModel.ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(true), EldevexDescription("Pane.Title")]
    public Title Title
    {
      get
      {
        // Reading Title creates an empty title if none exists. After that, ShouldSerializeTitle
        // reports true, even if the title was only read.
        if (title == null)
        {
          title = new Title();
          title.Alignment = title.AlignmentDefault = StringAlignment.Near;
          AmbientUtils.SetAmbient(title, ambient);
        }
        
        return title;
      }
      set
      {
        // Null is accepted and removes the title; a non-null title gets the Near alignment
        // default.
        title = value;
        AmbientUtils.SetAmbient(title, ambient);
        if (title != null)
          title.AlignmentDefault = StringAlignment.Near;
        this.RequestRepaint(RepaintFlags.PanesChanged | RepaintFlags.RepaintAll);
      }
    }
    
    /// <summary>
    /// Gets or sets the <see cref="IAdornment"/> used to render the pane background.
    /// </summary>
		/// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
    /// </requirements>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public IAdornment Background
    {
      get
      {
        return this.background;
      }
      set
      {
        this.background = value;
        // The adornment is hosted by the ambient when the ambient is an IAdornmentHost; otherwise
        // the host is set to null.
        if (this.background != null)
          this.background.Host = Ambient as IAdornmentHost;
        this.RequestRepaint();
      }
    }
    
    /// <summary>
    /// Gets or sets the color used to render the pane background.
    /// </summary>
		/// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
    /// </requirements>
    [EldevexDescription("Pane.BackColor")]
    public Color BackColor
    {
      get
      {
        // Resolves through the ambient, so a color not set on the pane follows the chart's color
        // for the Chart element.
        return backColor.Get(ambient);
      }
      set
      {
        backColor.Set(value);
        this.RequestRepaint();
      }
    }
    
    /// <summary>
    /// Obtains the total surface the pane uses in the data recording area.
    /// </summary>
		/// <requirements>
		///  <b>Member of: </b><see cref="Pane"/>
		/// <b>Restrictions: </b>
		///  Read-only.
		///</requirements>
    ///
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Rectangle BoundingRectangle
    {
      get
      {
        // Refreshes the ambient's scale info first, so the returned rectangle matches the current
        // layout and offsets.
        ambient.UpdateScaleInfo(null, false, Rectangle.Empty);
        return this.GetInnerBounds(ambient.ScaleInfo);
      }
    }

    /// <summary>
    /// Used by the designer: the back color is stored only when it was set on the pane rather than
    /// taken from the ambient.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeBackColor()
    {
      return !backColor.IsFromAmbient;
    }
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    public void ResetBackColor()
    {
      // Setting Color.Empty is how the pane's explicit back color is cleared.
      backColor.Set(Color.Empty);
    }
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeTitle()
    {
      return title != null;
    }
    
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeAxisY()
    {
      // The axis is stored only for panes after the first one.
      return index > 0;
    }
    #endregion Properties
  }
}
