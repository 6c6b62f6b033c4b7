/*
 * Lays out and draws a chart legend as a dockable bar: a grid of cells, each holding a marker or
 * key beside a label, filled from every visible legend collection in turn. RecalcLayout measures
 * all visible collections through MeasureCollection to get one shared item width, marker width and
 * item height, then CalculateGrid chooses rows and columns for the dock side. PaintItems walks the
 * same collections in the same order and fills cells row by row through PaintCollection, and
 * FindItem turns a point back into a collection and item index for hit testing and highlighting.
 * LegendFlags.a marks the layout stale: setters and bar events set it, PaintClient and
 * GetCompactDisplaySizeAndLayout recompute while it is set, and RecalcLayout clears it.
 */
namespace ChartFX.WinForms
{
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Drawing;
    using System.Drawing.Design;
    using System.Windows.Forms;
    using ChartFX.WinForms;
    using ChartFX.WinForms.Adornments;
    using ChartFX.WinForms.Internal;
    using ChartFX.WinForms.Internal.Highlight;

    [ToolboxItem(false), TypeConverter(typeof(ExpandableObjectConverter))]
    public sealed class LegendBox : DockableBar, IRequiresAmbient, IPersistable, IDisposable, IUIObject, IHitTest, IUIObjPaint, IDockableBarMouse, IHighlightSource, IGridHost
    {
        /// <summary>
        /// Defaults for margins, outer gap and line spacing; the constructor and Serialize write
        /// these same values as literals, so changing one here means changing those too.
        /// </summary>
        private const int DefaultMarginY = 7;
        private const int DefaultMarginX = 5;
        private const int DefaultExternalGap = 10;
        private const double DefaultLineSpacing = 2.0;
        private IAmbient ambient = null;
        /// <summary>
        /// Total visible items across all visible collections, summed by MeasureCollection; zero
        /// makes CalculateGrid return an empty grid.
        /// </summary>
        private int itemCount;
        /// <summary>
        /// Horizontal space reserved beside each label for its marker or key text, the widest over
        /// all collections.
        /// </summary>
        private int markerWidth;
        private int columnCount;
        private int rowCount;
        /// <summary>
        /// Widest label over all collections, plus markerWidth once RecalcLayout finishes, so it is
        /// the full pitch of one column.
        /// </summary>
        private int itemWidth;
        /// <summary>
        /// Tallest of the font height and the collections' text extents, plus lineGap once
        /// RecalcLayout finishes, so it is the full pitch of one row.
        /// </summary>
        private int itemHeight;
        /// <summary>
        /// Extra space below each row, derived from lineSpacing; the last row does not need it,
        /// which GetDisplaySize and CalculateGrid account for.
        /// </summary>
        private int lineGap;
        private int charWidth;
        /// <summary>
        /// Half the font height; used as the marker radius, the marker's vertical offset and the
        /// basis of the default marker column width.
        /// </summary>
        private int halfHeight;
        private LegendBoxStyles style;
        private AmbientColor ambientTextColor;
        private AmbientFont ambientFont;
        private ContentLayout contentLayout;
        private LegendFlags flags;
        /// <summary>
        /// Margin-inset rectangle from the last paint; FindItem maps points against it so hit
        /// testing matches what was drawn.
        /// </summary>
        private Rectangle itemsRect;
        private CustomLegendItemCollection customItems;
        private LegendItemAttributesCollection itemAttributes;
        private int marginX;
        private int marginY;
        /// <summary>
        /// Item found by the last HitTest, or null when the point was over the legend but not over
        /// an item.
        /// </summary>
        private SeriesPointIndex hitIndex;
        /// <summary>
        /// Row pitch as a multiple of the font height; 1.0 gives no gap and the default 2.0 adds
        /// one font height between rows.
        /// </summary>
        private double lineSpacing;
        private HighlightLegendAttributes highlight;

        public LegendBox() : this(null)
        {
        }

        /// <summary>
        /// The highlight object is built here only when an ambient is supplied; otherwise
        /// SetAmbient creates it later, and the mouse handlers need it before they run.
        /// </summary>
        internal LegendBox(IAmbient ambient) : base(ElementColor.LegendBackground)
        {
            this.ambient = ambient;
            this.style = LegendBoxStyles.ShowMenu;
            this.contentLayout = ChartFX.WinForms.ContentLayout.Center;
            this.ambientTextColor = new AmbientColor(ElementColor.LegendTextColor);
            this.ambientFont = new AmbientFont();
            // Starting with the layout marked stale makes the first paint or size query measure
            // the items.
            this.flags = LegendFlags.a;
            if (this.ambient != null)
            {
                this.InitializeHighlight();
            }
            // Default docking: flat border along the top, sized to its content and kept to the
            // plot area.
            base.PlotAreaOnly = true;
            base.AutoSize = true;
            base.Dock = DockArea.Top;
            base.Compact = true;
            base.Border = DockBorder.Flat;
            base.ExternalGap = 10;
            base.Flags |= BarFlags.SupportTitles;
            this.marginX = 5;
            this.marginY = 7;
            base.ZOrder = 30;
            this.lineSpacing = 2.0;
        }

        /// <summary>
        /// Reattaches the highlight and both item collections to the new ambient, and marks the
        /// layout stale because font, colors and scale info come from the ambient.
        /// </summary>
        void IRequiresAmbient.SetAmbient(IAmbient ambient)
        {
            this.ambient = ambient;
            this.InitializeHighlight();
            AmbientUtils.SetAmbient(this.itemAttributes, ambient);
            AmbientUtils.SetAmbient(this.customItems, ambient);
            this.flags |= LegendFlags.a;
        }

        /// <summary>
        /// One method serves both loading and saving: each value passes through persist with its
        /// name and default, and the result is assigned back, so the call order fixes the stream
        /// layout and must stay the same in both directions.
        /// </summary>
        void IPersistable.Serialize(bool storing, IPersistBase persist)
        {
            base.Serialize(storing, persist);
            this.ambientFont.Serialize("Font", persist);
            this.contentLayout = (ContentLayout) persist.Serialize("ContentLayout", this.contentLayout, ChartFX.WinForms.ContentLayout.Center);
            this.style = (LegendBoxStyles) persist.Serialize("Flags", this.style, LegendBoxStyles.ShowMenu);
            this.ambientTextColor.Serialize("TextColor", persist);
            // Highlight settings are read or written only when this bit of FileContents is clear.
            if ((persist.FileContents & 0x800000) == 0)
            {
                this.highlight = (HighlightLegendAttributes) persist.Serialize("Highlight", this.highlight, "HighlightLegendAttributes", ObjFlags.None);
            }
            persist.Serialize("MarginX", ref this.marginX, 5);
            persist.Serialize("MarginY", ref this.marginY, 7);
            this.itemAttributes = (LegendItemAttributesCollection) persist.Serialize("ItemAttributes", this.itemAttributes, "LegendItemAttributesCollection", ObjFlags.Collection);
            // Newer fields are gated by file version so older files still load; a file below
            // version 3 carries no custom items, below 4 no PlotAreaOnly, below 10 no line
            // spacing, and those members keep their current values.
            if (persist.FileVersion >= 3)
            {
                this.customItems = (CustomLegendItemCollection) persist.Serialize("CustomItems", this.customItems, "CustomLegendItemCollection", ObjFlags.Collection);
            }
            if (persist.FileVersion >= 4)
            {
                // PlotAreaOnly is a property, so it passes through a local and is assigned back
                // only when loading.
                bool flag = this.PlotAreaOnly;
                persist.Serialize("PlotAreaOnly", ref flag, true);
                if (!storing)
                {
                    this.PlotAreaOnly = flag;
                }
            }
            if (persist.FileVersion >= 10)
            {
                persist.Serialize("LineSpacing", ref this.lineSpacing, 2.0);
            }
            // Compact is not stored; it is rebuilt from the loaded layout using the same rule as
            // the ContentLayout setter.
            if (!storing)
            {
                base.Compact = this.contentLayout != ChartFX.WinForms.ContentLayout.Spread;
            }
        }

        /// <summary>
        /// An existing highlight, such as one read by Serialize, is kept and pointed back at this
        /// legend instead of being replaced, so its settings survive; in both cases it is then
        /// bound to the current ambient and control.
        /// </summary>
        private void InitializeHighlight()
        {
            if (this.highlight == null)
            {
                this.highlight = new HighlightLegendAttributes(this);
            }
            else
            {
                this.highlight.Target = this;
            }
            AmbientUtils.SetAmbient(this.highlight, this.ambient);
            this.highlight.Control = base.Control;
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            this.ambientFont.Dispose();
            ChartUtilities.DisposeObject(this.customItems);
        }

        /// <summary>
        /// Does nothing while no ambient is attached.
        /// </summary>
        private void RequestRepaint(RepaintFlags repaintFlags)
        {
            if (this.ambient != null)
            {
                this.ambient.Repaint(repaintFlags);
            }
        }

        /// <summary>
        /// Reacts to notifications from the docking base class; every event returns 0. Most cases
        /// only mark the layout stale so the next paint remeasures.
        /// </summary>
        protected override int OnBarEvent(BarEvent barEvent, object param)
        {
            switch (barEvent)
            {
                // The parameter carries the new visibility, which the highlight is told about
                // before the frame is redrawn.
                case BarEvent.VisibleChanged:
                    if (this.highlight != null)
                    {
                        this.highlight.SetVisible((bool) param);
                    }
                    this.RequestRepaint(RepaintFlags.RedrawFrame);
                    break;

                // Computes the size the legend wants inside the offered space for the given dock
                // position. RecalcLayout refreshes the measurements and stored grid, then
                // CalculateGrid is run again with limit false on the space minus both margins, so
                // the answer is the unclamped grid; if that grid differs from the stored one, the
                // layout is marked stale.
                case BarEvent.BestSize:
                {
                    BarBestSize size = (BarBestSize) param;
                    Size sizeAvail = size.sizeAvail;
                    Rectangle clientRect = new Rectangle(0, 0, sizeAvail.Width, sizeAvail.Height);
                    this.RecalcLayout(size.gx, ref clientRect, size.printing);
                    int marginWidth = this.ambient.ScaleInfo.LogicalToPhysical(this.marginX * 2);
                    int marginHeight = this.ambient.ScaleInfo.LogicalToPhysical(this.marginY * 2);
                    sizeAvail.Width -= marginWidth;
                    sizeAvail.Height -= marginHeight;
                    int rows;
                    int columns;
                    this.CalculateGrid(size.nDockPos, ref sizeAvail, out rows, out columns, false);
                    size.size = this.GetDisplaySize(columns, rows);
                    if ((rows != this.rowCount) || (columns != this.columnCount))
                    {
                        this.flags |= LegendFlags.a;
                    }
                    break;
                }
                // A true parameter, or a dock change recorded in LegendFlags.b, forces a relayout;
                // b is cleared so a dock change triggers it only once.
                case BarEvent.ChangeClient:
                    if (((bool) param) || ((this.flags & LegendFlags.b) != 0))
                    {
                        this.flags |= LegendFlags.a;
                        this.flags &= ~LegendFlags.b;
                    }
                    break;

                case BarEvent.PrepareGraphics:
                    if (this.ambient != null)
                    {
                        this.ambient.PrepareGraphics(param as IGraphicsEx);
                    }
                    break;

                // Sets b as well as a, so the next ChangeClient after a dock change also relayouts
                // even when its parameter is false.
                case BarEvent.ChangeDock:
                    this.flags |= LegendFlags.a | LegendFlags.b;
                    break;

                // The parameter is an integer; a nonzero value also repaints, while the layout is
                // marked stale in every case.
                case BarEvent.SizeChanged:
                    if (((int) param) != 0)
                    {
                        this.Repaint();
                    }
                    this.flags |= LegendFlags.a;
                    break;

                default:
                    break;
            }
            return 0;
        }

        protected override bool PaintClient(PaintBar paint, ref PaintInfo paintInfo)
        {
            IGraphicsEx gx = paintInfo.gx;
            // Either paint flag is treated as printing, which changes how RecalcLayout converts
            // scale and measured widths.
            bool printing = (paint & (PaintBar.UseOldDisplayRectangle | PaintBar.PaintWholeRect)) != 0;
            Rectangle clientRect = paintInfo.rClient;
            // The layout is recomputed only when it is stale and the frame is being painted;
            // otherwise the cached grid from the last layout is reused.
            if (((this.flags & LegendFlags.a) != 0) && ((paint & PaintBar.PaintFrame) != 0))
            {
                this.RecalcLayout(gx, ref clientRect, printing, ref paintInfo.rMain);
            }
            return this.PaintItems(gx, clientRect);
        }

        /// <summary>
        /// Reports the content size at the current grid, recomputing the layout first if it is
        /// stale, together with the layout mode the base class should use.
        /// </summary>
        protected override Size GetCompactDisplaySizeAndLayout(IGraphicsEx gx, Rectangle r, out ContentLayout layout)
        {
            if ((this.flags & LegendFlags.a) != 0)
            {
                this.RecalcLayout(gx, ref r, false);
            }
            layout = this.contentLayout;
            return this.GetDisplaySize(this.columnCount, this.rowCount);
        }

        /// <summary>
        /// Width is columns times itemWidth plus both horizontal margins plus one; height drops one
        /// lineGap because the last row needs none. Example at 1:1 scale: 3 columns of 80 and
        /// marginX 5 give 240+10+1 = 251; 2 rows of 28 with lineGap 14 and marginY 7 give
        /// 56+14-14+1 = 57.
        /// </summary>
        private Size GetDisplaySize(int columns, int rows)
        {
            int marginWidth = this.ambient.ScaleInfo.LogicalToPhysical(this.marginX * 2);
            int marginHeight = this.ambient.ScaleInfo.LogicalToPhysical(this.marginY * 2);
            return new Size((columns * this.itemWidth) + marginWidth + 1, ((rows * this.itemHeight) + marginHeight) - this.lineGap + 1);
        }

        void IUIObjPaint.GetPaintLocation(out object control, out Rectangle rect)
        {
            control = base.Control;
            rect = base.PaintRectangle;
        }

        bool IDockableBarMouse.OnMouseDown(MouseEventArgs e)
        {
            return false;
        }

        /// <summary>
        /// Mouse handlers forward events to the highlight object and return false; they dereference
        /// highlight, so it must have been created through an ambient.
        /// </summary>
        bool IDockableBarMouse.OnMouseMove(MouseEventArgs e)
        {
            this.highlight.OnMouseMove(e, this);
            return false;
        }

        bool IDockableBarMouse.OnMouseUp(MouseEventArgs e)
        {
            this.highlight.OnMouseUp(e, this);
            return false;
        }

        void IDockableBarMouse.OnMouseLeave()
        {
            this.highlight.OnMouseLeave(this);
        }

        void IDockableBarMouse.OnMouseEnter()
        {
            this.highlight.OnMouseEnter(this);
        }

        void IDockableBarMouse.OnMouseHover()
        {
            this.highlight.OnMouseHover(this);
        }

        void IDockableBarMouse.OnCancel()
        {
        }

        /// <summary>
        /// An item counts as highlighted when a point lands on one; its collection then fills the
        /// highlight arguments for that item index.
        /// </summary>
        bool IHighlightSource.IsHighlight(Chart chart, Point point, HighlightEventArgs args)
        {
            ILegendItemCollection itemList;
            ILegendBoxItem item;
            int num;
            return (this.FindItem(point, out itemList, out item, out num) && itemList.GetHighlightArgs(chart, num, args));
        }

        void IHighlightSource.ResetMouse()
        {
            this.ResetMouseEventArgs();
        }

        /// <summary>
        /// Handles highlight notifications: a global mode change is passed to the highlight
        /// settings, and any other change repaints unless it is a transition.
        /// </summary>
        void IGridHost.a(object sender, HighlightEventArgs e)
        {
            HighlightModes mode = e.Mode;
            if ((mode & HighlightModes.GlobalChange) == HighlightModes.None)
            {
                if ((mode & HighlightModes.Transition) == HighlightModes.None)
                {
                    this.Repaint();
                }
            }
            else
            {
                this.highlight.OnModeChanged(mode);
            }
        }

        /// <summary>
        /// Always returns this legend as the hit element; hitIndex records the item under the
        /// point, with 0 as the second index, so HitType and ContextData report either an item or
        /// the legend as a whole.
        /// </summary>
        IHitTestElement IHitTest.HitTest(int x, int y)
        {
            ILegendItemCollection itemList;
            ILegendBoxItem item;
            int index;
            this.hitIndex = null;
            if (this.FindItem(new Point(x, y), out itemList, out item, out index))
            {
                this.hitIndex = new SeriesPointIndex(index, 0);
            }
            return this;
        }

        HitType IHitTestElement.HitType
        {
            get
            {
                if (this.hitIndex != null)
                {
                    return HitType.Index;
                }
                return HitType.Legend;
            }
        }

        object IHitTestElement.ContextData
        {
            get
            {
                return this.hitIndex;
            }
        }

        /// <summary>
        /// Checks the dock command matching the current dock by offsetting ToolLeft by the DockArea
        /// value, which relies on the dock command ids following the DockArea order.
        /// </summary>
        int IUIObject.GetCommandMenu()
        {
            CommandId id = CommandId.ToolLeft + ((int) base.Dock);
            ICommand command = this.ambient.GetCommand(id);
            command.Checked = true;
            return 0x63;
        }

        void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool handled)
        {
            switch (((CommandId) e.nID))
            {
                case CommandId.ToolLeft:
                    // For the dock command, the second id carries the DockArea to dock to.
                    base.Dock = (DockArea) e.nID2;
                    return;

                case CommandId.Font:
                    // The font dialog result replaces the font, which triggers a relayout through
                    // the Font setter; handled is passed through to the chooser.
                    this.Font = ChartUtilities.ChooseFont(this.Font, ref handled);
                    return;
            }
        }

        string IUIObject.GetString(UIString uiString)
        {
            if (uiString == UIString.Id)
            {
                return this.GetId();
            }
            return null;
        }

        object IUIObject.GetValue(UIValue uiValue)
        {
            return null;
        }

        bool IUIObject.MouseTrack(int x, int y)
        {
            return false;
        }

        /// <summary>
        /// Returns true without drawing when the grid is empty, and false after painting. Row and
        /// column counters are shared across collections so each collection continues filling the
        /// grid where the previous one stopped.
        /// </summary>
        private bool PaintItems(IGraphicsEx gx, Rectangle rect)
        {
            if (this.rowCount == 0)
            {
                return true;
            }
            if (this.columnCount == 0)
            {
                return true;
            }
            Rectangle clipRect = rect;
            ScaleInfoBase scaleInfo = this.ambient.ScaleInfo;
            int physicalMarginX = scaleInfo.LogicalToPhysical(this.marginX);
            int physicalMarginY = scaleInfo.LogicalToPhysical(this.marginY);
            // Items are laid out inside the margins, and that inner rectangle is kept for
            // FindItem.
            rect.Inflate(-physicalMarginX, -physicalMarginY);
            this.itemsRect = rect;
            MarkPainter painter = new MarkPainter(this.ambient as Chart, gx);
            painter.AttributesGlobal.markerSize = (short) this.halfHeight;
            Rectangle textRect = Rectangle.Empty;
            textRect.X = rect.X;
            textRect.Y = rect.Y;
            Rectangle keyRect = textRect;
            int cellWidth;
            int cellHeight;
            // Cells may be wider or taller than one item when the layout stretches them to fill
            // the bar.
            this.GetCellSize(rect, out cellWidth, out cellHeight);
            DrawTextStyles styles = DrawTextStyles.None;
            if ((this.style & LegendBoxStyles.Wordbreak) != 0)
            {
                styles |= DrawTextStyles.WordBreak;
            }
            else
            {
                styles |= DrawTextStyles.SingleLine;
            }
            // Single-line text in Center layout is centered vertically in the cell; for example,
            // cellHeight 40 and itemHeight 28 move it down 6 pixels.
            if ((this.contentLayout == ChartFX.WinForms.ContentLayout.Center) && ((this.style & LegendBoxStyles.Wordbreak) == 0))
            {
                textRect.Y += (cellHeight - this.itemHeight) / 2;
            }
            // Left to right, the marker column comes first, so text starts after it; right to
            // left, text starts at the left edge and the marker is drawn to its right.
            if (!this.IsRightToLeft)
            {
                textRect.X += this.markerWidth;
            }
            int row = 0;
            int column = 0;
            foreach (ILegendItemCollection items in this.GetVisibleCollections())
            {
                this.PaintCollection(painter, items, rect, ref textRect, ref keyRect, ref row, ref column, cellWidth, cellHeight, styles, ref clipRect);
            }
            painter.ReleaseResources();
            return false;
        }

        /// <summary>
        /// Draws one collection's items into consecutive cells, updating the shared row, column and
        /// rectangles by reference. In detect mode it fills the label and key rectangles with the
        /// painter's fill brush instead of drawing text, stops at the first item
        /// painter.DetectCheck accepts, and returns true in that case.
        /// </summary>
        private bool PaintCollection(MarkPainter painter, ILegendItemCollection items, Rectangle bounds, ref Rectangle textRect, ref Rectangle keyRect, ref int row, ref int column, int cellWidth, int cellHeight, DrawTextStyles textStyles, ref Rectangle clipRect)
        {
            bool found = false;
            bool hasLine = false;
            int lineWidth = 0;
            int bottom = clipRect.Bottom;
            Font font = this.Font;
            Font collectionFont = font;
            bool fontCreated = false;
            Color collectionColor;
            // Monochrome charts force black text regardless of the configured color.
            if (painter.IsStyle(ChartStyles.Monochrome))
            {
                collectionColor = Color.Black;
            }
            else
            {
                collectionColor = this.TextColor;
            }
            bool inverted = false;
            // Collection-level attributes can change text color, font style and inversion; a font
            // created for them is tracked by fontCreated and disposed when the collection is done.
            if (this.itemAttributes != null)
            {
                LegendItemAttributes collectionAttributes = this.itemAttributes.FindExisting((ILegendBoxItemCollection) items);
                if (collectionAttributes != null)
                {
                    ApplyItemAttributes(collectionAttributes, ref collectionColor, ref font);
                    if (font != collectionFont)
                    {
                        fontCreated = true;
                        collectionFont = font;
                    }
                    inverted = collectionAttributes.Inverted;
                }
            }
            StringAlignment alignment = this.IsRightToLeft ? StringAlignment.Far : StringAlignment.Near;
            StringAlignment lineAlignment = StringAlignment.Near;
            painter.PrepareSeriesPass(false);
            // BeforeLoop reports whether this collection draws lines; if so, markers get a line
            // segment as long as a cell is high.
            items.BeforeLoop(painter, inverted, true, ref hasLine);
            if (hasLine)
            {
                lineWidth = cellHeight;
            }
            // The text rectangle is clipped at the bottom of the available area.
            textRect.Height = Math.Min(cellHeight, bottom - textRect.Y);
            // With HidePartial, a collection whose first row would be cut off at the bottom (not
            // counting the trailing gap) draws nothing.
            if (((this.style & LegendBoxStyles.HidePartial) != LegendBoxStyles.None) && (((textRect.Y + cellHeight) - this.lineGap) > bottom))
            {
                return found;
            }
            DrawText text = new DrawText(collectionColor, alignment, lineAlignment, textStyles);
            DrawText keyText = new DrawText(collectionColor, StringAlignment.Near, StringAlignment.Near);
            painter.m_flags |= PaintMarkFlags.NoHighlightAttr;
            IGraphicsEx gx = painter.m_gx;
            string key;
            string label;
            ILegendBoxItem item;
            int index;
            while (items.NextItem(painter, false, out key, out label, out item, out index))
            {
                // Empty labels are skipped without taking a cell, which matches how CountItems and
                // FindItem skip them.
                if (string.IsNullOrEmpty(label))
                {
                    continue;
                }
                if (textRect.Y > bounds.Bottom)
                {
                    break;
                }
                Color color = collectionColor;
                if (this.itemAttributes != null)
                {
                    LegendItemAttributes itemAttr = this.itemAttributes.FindExisting((ILegendBoxItemCollection) items, index);
                    if (itemAttr != null)
                    {
                        // Items hidden by their attributes are skipped without taking a cell;
                        // CountItems subtracts the same items so the grid size matches.
                        if (!itemAttr.Visible)
                        {
                            continue;
                        }
                        ApplyItemAttributes(itemAttr, ref color, ref font);
                    }
                }
                // The text width is the cell width minus the marker column, clipped at the right
                // edge of the area, plus one pixel.
                if (alignment == StringAlignment.Far)
                {
                    textRect.Width = Math.Min(cellWidth, bounds.Right - textRect.X) - this.markerWidth + 1;
                }
                else
                {
                    textRect.Width = Math.Min(cellWidth - this.markerWidth, bounds.Right - textRect.X) + 1;
                }
                if (painter.m_highlightState == HighlightState.Dimmed)
                {
                    color = painter.DimmedColor(color);
                }
                if (painter.m_bDetecting)
                {
                    Size labelSize = gx.MeasureString(label, font).ToSize();
                    Rectangle labelRect = ChartUtilities.AlignRectangle(ref textRect, ref labelSize, alignment, lineAlignment, false, alignment == StringAlignment.Far);
                    gx.FillRectangle(painter.m_brushFill, labelRect);
                }
                else
                {
                    text.DrawString(gx, font, label, ref textRect, color);
                }
                // Collections with key legends show the key text followed by a colon, or preceded
                // by one in right-to-left, in the marker column; otherwise a series marker is
                // drawn unless NoColor is set.
                if (items.HasKeyLegends)
                {
                    if (alignment == StringAlignment.Far)
                    {
                        key = ":" + key;
                    }
                    else
                    {
                        key += ":";
                    }
                    if (alignment == StringAlignment.Far)
                    {
                        // Right to left, the key sits one character width to the right of the
                        // text; left to right, it starts a quarter character inside the marker
                        // column.
                        keyRect.X = textRect.Right + this.charWidth;
                        keyRect.Width = (Math.Min(this.markerWidth, bounds.Right - keyRect.X) - 1) - (this.charWidth / 4);
                    }
                    else
                    {
                        keyRect.X = (textRect.Left - this.markerWidth) + (this.charWidth / 4);
                        keyRect.Width = Math.Min(this.markerWidth, bounds.Right - keyRect.X) - 1;
                    }
                    if (painter.m_bDetecting)
                    {
                        Size keySize = gx.MeasureString(key, font).ToSize();
                        Rectangle rect = ChartUtilities.AlignRectangle(ref keyRect, ref keySize, StringAlignment.Near, StringAlignment.Near, false, alignment == StringAlignment.Far);
                        gx.FillRectangle(painter.m_brushFill, rect);
                    }
                    else
                    {
                        keyText.DrawString(gx, font, key, ref keyRect, color);
                    }
                }
                else if ((this.style & LegendBoxStyles.NoColor) == LegendBoxStyles.None)
                {
                    int markerX;
                    if (alignment == StringAlignment.Far)
                    {
                        // Right to left, the marker center lies a character width plus halfHeight
                        // past the text's right edge, less a quarter character, and never left of
                        // the area. Left to right, it is offset back from the text by half of
                        // markerWidth plus half a character; for example, text at x 100 with
                        // markerWidth 25 and charWidth 8 gives 100-(25+4)/2 = 86.
                        markerX = (Math.Max(textRect.Right + this.charWidth, bounds.X) + this.halfHeight) - (this.charWidth / 4);
                    }
                    else
                    {
                        markerX = textRect.X - ((this.markerWidth + (this.charWidth / 2)) / 2);
                    }
                    // Markers are centered on the first line of the label.
                    int markerY = textRect.Y + this.halfHeight;
                    painter.DrawSeriesMarker(markerX, markerY, this.halfHeight, lineWidth, items.DrawLine(painter));
                }
                // A font created for this item's attributes is released and the collection font
                // restored, so the next item starts from the collection's style.
                if (font != collectionFont)
                {
                    font.Dispose();
                    font = collectionFont;
                }
                if (painter.m_bDetecting && painter.DetectCheck())
                {
                    found = true;
                    break;
                }
                // Moves to the next cell; after the last column the text returns to the row start
                // (past the marker column left to right) and moves down one cell.
                column++;
                if (column < this.columnCount)
                {
                    textRect.X += cellWidth;
                    continue;
                }
                textRect.X = bounds.X;
                if (alignment != StringAlignment.Far)
                {
                    textRect.X += this.markerWidth;
                }
                textRect.Y += cellHeight;
                // With HidePartial, painting stops before a row that would be cut off at the
                // bottom.
                if (((this.style & LegendBoxStyles.HidePartial) != LegendBoxStyles.None) && ((textRect.Bottom - this.lineGap) > bottom))
                {
                    break;
                }
                textRect.Height = Math.Min(cellHeight, bottom - textRect.Y);
                keyRect.Y = textRect.Y;
                keyRect.Height = textRect.Height;
                column = 0;
                row++;
                // Painting also stops once the grid's row count is used up, so later items are not
                // drawn.
                if (row >= this.rowCount)
                {
                    break;
                }
            }
            items.AfterLoop(painter);
            painter.ReleaseResources();
            text.Dispose();
            keyText.Dispose();
            if (fontCreated)
            {
                collectionFont.Dispose();
            }
            // Clears the graphics' current object once the collection's items have been drawn.
            gx.CurrentObject = null;
            return found;
        }

        /// <summary>
        /// Lays out without a main chart rectangle, passing an empty one to the scale update.
        /// </summary>
        private void RecalcLayout(IGraphicsEx gx, ref Rectangle rect, bool printing)
        {
            Rectangle rectangle = Rectangle.Empty;
            this.RecalcLayout(gx, ref rect, printing, ref rectangle);
        }

        /// <summary>
        /// Recomputes every measurement and the stored grid. Scale info is updated first because
        /// every margin conversion that follows depends on it. Without a graphics object a
        /// temporary one is created and disposed at the end, and an empty rectangle falls back to
        /// the bar's display rectangle.
        /// </summary>
        private void RecalcLayout(IGraphicsEx gx, ref Rectangle rect, bool printing, ref Rectangle mainRect)
        {
            if (this.ambient == null)
            {
                return;
            }
            this.ambient.UpdateScaleInfo(gx, printing, mainRect);
            ScaleInfoBase scaleInfo = this.ambient.ScaleInfo;
            this.flags &= ~LegendFlags.a;
            bool created = false;
            if (gx == null)
            {
                gx = base.CreateGraphics();
                created = true;
            }
            Rectangle rectangle;
            if (!rect.IsEmpty)
            {
                rectangle = rect;
            }
            else
            {
                rectangle = base.DisplayRectangle;
            }
            int marginWidth = scaleInfo.LogicalToPhysical(this.MarginX * 2);
            int marginHeight = scaleInfo.LogicalToPhysical(this.MarginY * 2);
            // The space for items is the rectangle less the margins on both sides.
            Size size = new Size(rectangle.Width - marginWidth, rectangle.Height - marginHeight);
            Font font = this.Font;
            int fontHeight = (int) gx.GetFontHeight(font);
            this.itemHeight = fontHeight;
            // For example, a font 14 high with lineSpacing 2.0 gives lineGap 14 and halfHeight 7;
            // lineSpacing 1.5 would give a gap of 7.
            this.lineGap = (int) (fontHeight * (this.lineSpacing - 1.0));
            this.halfHeight = fontHeight / 2;
            SizeF ef = gx.MeasureString("o", font);
            // Character width is the width of one small letter but at least 8 pixels, and it
            // spaces markers, keys and columns.
            this.charWidth = Math.Max(ef.ToSize().Width, 8);
            // The totals are reset because MeasureCollection only ever raises them or adds to
            // them.
            this.itemCount = 0;
            this.itemWidth = 0;
            this.markerWidth = 0;
            foreach (ILegendItemCollection items in this.GetVisibleCollections())
            {
                this.MeasureCollection(items, gx, printing);
            }
            // Adding the marker column and row gap turns itemWidth and itemHeight into the full
            // cell pitch used by the grid.
            this.itemWidth += this.markerWidth;
            this.itemHeight += this.lineGap;
            // limit true clamps the grid to what fits, so the stored grid never exceeds the space.
            this.CalculateGrid(base.Dock, ref size, out this.rowCount, out this.columnCount, true);
            if (created)
            {
                ((IDisposable) gx).Dispose();
            }
        }

        /// <summary>
        /// Adds one collection's visible item count to itemCount and raises the shared width,
        /// marker and height values; collections with no visible items change nothing.
        /// </summary>
        private void MeasureCollection(ILegendItemCollection items, IGraphicsEx gx, bool printing)
        {
            int count = this.CountItems(items);
            if (count == 0)
            {
                return;
            }
            Font font = this.Font;
            bool physical;
            Size keySize;
            Size textSize = items.GetTextExtent(gx, font, out physical, out keySize);
            int width = textSize.Width;
            int keyWidth = 0;
            if (items.HasKeyLegends)
            {
                keyWidth = keySize.Width + this.charWidth;
            }
            // When printing, extents not already physical are converted to physical units so they
            // match the scaled margins.
            if (printing && !physical)
            {
                ScaleInfoBase scaleInfo = this.ambient.ScaleInfo;
                width = scaleInfo.LogicalToPhysical(width);
                keyWidth = scaleInfo.LogicalToPhysical(keyWidth);
            }
            // Horizontal legends add one character width so adjacent columns do not touch.
            if (this.IsHorizontal)
            {
                width += this.charWidth;
            }
            int markerSpace;
            if (items.HasKeyLegends)
            {
                markerSpace = keyWidth;
            }
            else
            {
                // Without keys, the marker column is three half-heights plus half a character;
                // with font height 14 and charWidth 8 that is 21+4 = 25 pixels.
                markerSpace = this.halfHeight * 3;
            }
            markerSpace += this.charWidth / 2;
            this.itemCount += count;
            this.itemWidth = Math.Max(this.itemWidth, width);
            this.markerWidth = Math.Max(this.markerWidth, markerSpace);
            this.itemHeight = Math.Max(this.itemHeight, textSize.Height);
        }

        /// <summary>
        /// Chooses rows and columns for itemCount items in the given space. maxColumns and maxRows
        /// are how many cells fit, each capped at itemCount. With limit set, the result is clamped
        /// to those limits.
        /// </summary>
        private void CalculateGrid(DockArea dock, ref Size size, out int rows, out int columns, bool limit)
        {
            if (this.itemCount == 0)
            {
                columns = rows = 0;
                return;
            }
            int height;
            // Without HidePartial, one lineGap is added back because the last row needs no gap.
            // With HidePartial, marginY is added and the external gap subtracted instead.
            if ((this.style & LegendBoxStyles.HidePartial) == LegendBoxStyles.None)
            {
                height = size.Height + this.lineGap;
            }
            else
            {
                height = (size.Height + this.marginY) - base.ExternalGap;
            }
            int maxColumns = Math.Min(this.itemCount, size.Width / this.itemWidth);
            int maxRows = Math.Min(this.itemCount, height / this.itemHeight);
            if (ChartUtilities.IsVertical(dock))
            {
                if (maxRows == 0)
                {
                    columns = rows = 0;
                    return;
                }
                // When ChartUtilities.IsVertical(dock) holds, the grid fills column by column. It takes as
                // many rows as fit and rounds the column count up. Example: 7 items and 3 rows
                // give 3 columns, then rows = ceil(7/3) = 3.
                columns = ((this.itemCount + maxRows) - 1) / maxRows;
                if (columns == 0)
                {
                    rows = 0;
                    return;
                }
                // If more columns are needed than fit, rows stays at the fitting maximum instead
                // of being rebalanced.
                if (columns > maxColumns)
                {
                    rows = Math.Min(this.itemCount, maxRows);
                }
                else
                {
                    rows = ((this.itemCount + columns) - 1) / columns;
                }
            }
            else
            {
                if (maxColumns == 0)
                {
                    columns = rows = 0;
                    return;
                }
                // Horizontal docking fills row by row: rows is the item count divided by the
                // columns that fit, rounded up, and columns is then rebalanced. Example: 7 items
                // with 5 columns fitting give rows = 2 and columns = ceil(7/2) = 4.
                rows = ((this.itemCount + maxColumns) - 1) / maxColumns;
                if (rows == 0)
                {
                    columns = 0;
                    return;
                }
                // If more rows are needed than fit, columns stays at the fitting maximum instead
                // of being rebalanced.
                if (rows > maxRows)
                {
                    columns = Math.Min(this.itemCount, maxColumns);
                }
                else
                {
                    columns = ((this.itemCount + rows) - 1) / rows;
                }
            }
            if (limit)
            {
                rows = Math.Min(rows, maxRows);
                columns = Math.Min(columns, maxColumns);
            }
            // When nothing fits across, one column is kept unless HidePartial is set without
            // Wordbreak, so in most styles at least a clipped column is drawn.
            if ((columns == 0) && (((this.style & LegendBoxStyles.Wordbreak) != LegendBoxStyles.None) || ((this.style & LegendBoxStyles.HidePartial) == LegendBoxStyles.None)))
            {
                columns = 1;
            }
        }

        /// <summary>
        /// Starts from the item pitch and stretches cells to fill the rectangle: height when docked
        /// horizontally or centered, width when docked vertically or centered. Example: a 300-pixel
        /// width, 2 columns and itemWidth 100 give cellWidth 150. Callers check that rowCount and
        /// columnCount are nonzero first.
        /// </summary>
        private void GetCellSize(Rectangle rect, out int cellWidth, out int cellHeight)
        {
            cellHeight = this.itemHeight;
            if (ChartUtilities.IsHorizontal(base.Dock) || (this.contentLayout == ChartFX.WinForms.ContentLayout.Center))
            {
                cellHeight = Math.Max(cellHeight, rect.Height / this.rowCount);
            }
            cellWidth = this.itemWidth;
            if (ChartUtilities.IsVertical(base.Dock) || (this.contentLayout == ChartFX.WinForms.ContentLayout.Center))
            {
                cellWidth = Math.Max(cellWidth, rect.Width / this.columnCount);
            }
        }

        /// <summary>
        /// Right-to-left comes either from the ambient or from the RightAlign style.
        /// </summary>
        private bool IsRightToLeft
        {
            get
            {
                if (this.ambient.RightToLeft)
                {
                    return true;
                }
                return ((this.style & LegendBoxStyles.RightAlign) != LegendBoxStyles.None);
            }
        }

        /// <summary>
        /// Gives the collections shown in the legend, dropping those not shown and those hidden by
        /// attributes, then sorting by the order stored in the attributes. Layout, painting and
        /// FindItem all use this list, so cell positions agree between them.
        /// </summary>
        private ICollection GetVisibleCollections()
        {
            ILegendItemCollection[] legendBoxItems = this.ambient.LegendBoxItems;
            ArrayList list = new ArrayList();
            for (int index = 0; index < legendBoxItems.Length; index++)
            {
                ILegendItemCollection legendItem = legendBoxItems[index];
                if (!legendItem.ShowInLegend)
                {
                    continue;
                }
                bool visible = true;
                if (this.itemAttributes != null)
                {
                    LegendItemAttributes attributes = this.itemAttributes.FindExisting((ILegendBoxItemCollection) legendItem);
                    if ((attributes != null) && !attributes.Visible)
                    {
                        visible = false;
                    }
                }
                if (visible)
                {
                    list.Add(legendItem);
                }
            }
            if (this.itemAttributes != null)
            {
                list.Sort(this.itemAttributes.CreateCollectionOrder());
            }
            return list;
        }

        /// <summary>
        /// Starts from the collection's own visible count and subtracts one for each non-empty
        /// label whose item attributes hide it.
        /// </summary>
        private int CountItems(ILegendItemCollection items)
        {
            int num = items.CountVisible();
            if (this.itemAttributes == null)
            {
                return num;
            }
            ILabelCollection labels = items.Labels;
            if (labels == null)
            {
                return num;
            }
            for (int index = 0; index < labels.Count; index++)
            {
                if (string.IsNullOrEmpty(labels[index]))
                {
                    continue;
                }
                LegendItemAttributes attributes = this.itemAttributes.FindExisting((ILegendBoxItemCollection) items, index);
                if ((attributes != null) && !attributes.Visible)
                {
                    num--;
                }
            }
            return num;
        }

        /// <summary>
        /// An empty text color keeps the current color, and a FontStyle of -1 keeps the current
        /// font; any other style yields a new Font that the caller must dispose.
        /// </summary>
        private static void ApplyItemAttributes(LegendItemAttributes attributes, ref Color color, ref Font font)
        {
            Color textColor = attributes.TextColor;
            if (!textColor.IsEmpty)
            {
                color = attributes.TextColor;
            }
            if (attributes.FontStyle != (FontStyle) (-1))
            {
                font = new Font(font, attributes.FontStyle);
            }
        }

        /// <summary>
        /// Reverses the painting order: the cell index is row times columnCount plus column, and
        /// the collections are walked subtracting their counts until one holds that index. Example:
        /// 3 columns and a point in row 1, column 2 give 5; with collections of 4 and 6 items it
        /// falls in the second, at position 1. The collection's items are then replayed, skipping
        /// empty labels and hidden items as PaintCollection does.
        /// </summary>
        private bool FindItem(Point point, out ILegendItemCollection items, out ILegendBoxItem item, out int index)
        {
            items = null;
            item = null;
            index = -1;
            if (this.rowCount == 0)
            {
                return false;
            }
            if (this.columnCount == 0)
            {
                return false;
            }
            if (!this.itemsRect.Contains(point))
            {
                return false;
            }
            int cellWidth;
            int cellHeight;
            this.GetCellSize(this.itemsRect, out cellWidth, out cellHeight);
            int column = 0;
            // With one column or row the division is skipped, so anywhere inside the items
            // rectangle maps to index 0 on that axis.
            if (this.columnCount > 1)
            {
                column = (point.X - this.itemsRect.Left) / cellWidth;
            }
            int row = 0;
            if (this.rowCount > 1)
            {
                row = (point.Y - this.itemsRect.Top) / cellHeight;
            }
            int position = (row * this.columnCount) + column;
            foreach (ILegendItemCollection current in this.GetVisibleCollections())
            {
                int count = this.CountItems(current);
                if (count > position)
                {
                    items = current;
                    break;
                }
                position -= count;
            }
            if (items == null)
            {
                return false;
            }
            bool inverted = false;
            if (this.itemAttributes != null)
            {
                LegendItemAttributes collectionAttributes = this.itemAttributes.FindExisting((ILegendBoxItemCollection) items);
                if (collectionAttributes != null)
                {
                    inverted = collectionAttributes.Inverted;
                }
            }
            // The painter has no real graphics and is set to detect, so it only drives the
            // collection's item iteration here.
            MarkPainter painter = new MarkPainter(this.ambient as Chart, new GraphicsEx((Graphics) null));
            painter.m_bDetecting = true;
            painter.PrepareSeriesPass(false);
            bool hasLine = false;
            items.BeforeLoop(painter, inverted, true, ref hasLine);
            string key;
            string label;
            ILegendBoxItem currentItem;
            int currentIndex;
            while (items.NextItem(painter, false, out key, out label, out currentItem, out currentIndex))
            {
                if (string.IsNullOrEmpty(label))
                {
                    continue;
                }
                if (this.itemAttributes != null)
                {
                    LegendItemAttributes attributes = this.itemAttributes.FindExisting((ILegendBoxItemCollection) items, currentIndex);
                    if ((attributes != null) && !attributes.Visible)
                    {
                        continue;
                    }
                }
                if (position == 0)
                {
                    break;
                }
                position--;
            }
            // If the loop ends without a break, the last item iterated is the one returned.
            index = currentIndex;
            items.AfterLoop(painter);
            item = currentItem;
            painter.ReleaseResources();
            return true;
        }

        /// <summary>
        /// These defaults match the docking settings applied in the constructor.
        /// </summary>
        protected override DockBorder DefaultDockBorder
        {
            get
            {
                return DockBorder.Flat;
            }
        }

        protected override DockArea DefaultDock
        {
            get
            {
                return DockArea.Top;
            }
        }

        protected override bool DefaultVisible
        {
            get
            {
                return true;
            }
        }

        public override string ToString()
        {
            return "Legend Box";
        }

        /// <summary>
        /// The color comes from the ambient unless set directly; changing it only repaints, because
        /// text color does not affect the layout.
        /// </summary>
        [NotifyParentProperty(true)]
        public Color TextColor
        {
            get
            {
                return this.ambientTextColor.Get(this.ambient);
            }
            set
            {
                this.ambientTextColor.Set(value);
                this.Repaint();
            }
        }

        /// <summary>
        /// A new font changes every text measurement, so the frame layout is recomputed, not just
        /// repainted.
        /// </summary>
        [Browsable(false)]
        public Font Font
        {
            get
            {
                return this.ambientFont.Get(this.ambient);
            }
            set
            {
                this.ambientFont.Set(value);
                this.RecalcFrameLayout(true);
            }
        }

        /// <summary>
        /// Changing the style repaints without marking the layout stale.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public LegendBoxStyles Style
        {
            get
            {
                return this.style;
            }
            set
            {
                this.style = value;
                this.Repaint();
            }
        }

        /// <summary>
        /// Spread turns Compact off so cells can fill the bar; the layout is marked stale because
        /// cell sizes depend on it.
        /// </summary>
        [DefaultValue(typeof(ContentLayout), "Center"), NotifyParentProperty(true), SfxDescription("LegendBox.ContentLayout")]
        public ContentLayout ContentLayout
        {
            get
            {
                return this.contentLayout;
            }
            set
            {
                this.contentLayout = value;
                base.Compact = this.contentLayout != ChartFX.WinForms.ContentLayout.Spread;
                this.flags |= LegendFlags.a;
                this.Repaint();
            }
        }

        [SfxDescription("LegendBox.PlotAreaOnly"), NotifyParentProperty(true), DefaultValue(true)]
        public bool PlotAreaOnly
        {
            get
            {
                return base.PlotAreaOnly;
            }
            set
            {
                base.PlotAreaOnly = value;
            }
        }

        /// <summary>
        /// Margins feed both the grid size and the display size, so setting them recomputes the
        /// frame layout.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int MarginX
        {
            get
            {
                return this.marginX;
            }
            set
            {
                this.marginX = value;
                this.RecalcFrameLayout(true);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public int MarginY
        {
            get
            {
                return this.marginY;
            }
            set
            {
                this.marginY = value;
                this.RecalcFrameLayout(true);
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public HighlightLegendAttributes Highlight
        {
            get
            {
                return this.highlight;
            }
        }

        /// <summary>
        /// Created on first access with the current ambient; ShouldSerializeCustomItems is true
        /// only after that.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public CustomLegendItemCollection CustomItems
        {
            get
            {
                if (this.customItems == null)
                {
                    this.customItems = new CustomLegendItemCollection(this.ambient);
                }
                return this.customItems;
            }
        }

        /// <summary>
        /// Created on first access; while it is null, attribute lookups in layout and painting are
        /// skipped.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
        public LegendItemAttributesCollection ItemAttributes
        {
            get
            {
                if (this.itemAttributes == null)
                {
                    this.itemAttributes = new LegendItemAttributesCollection(this.ambient);
                }
                return this.itemAttributes;
            }
        }

        [Editor("ChartFX.Designer.CfxCollectionEditor,ChartFX.Designer, Version=7.0.4962.20724", typeof(UITypeEditor)), NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), SfxDescription("LegendBox.Titles")]
        public TitleCollection Titles
        {
            get
            {
                return base.Titles;
            }
        }

        /// <summary>
        /// Marks the layout stale and recomputes the frame, because the row pitch changes.
        /// </summary>
        [DefaultValue(2.0), SfxDescription("LegendBox.LineSpacing"), NotifyParentProperty(true)]
        public double LineSpacing
        {
            get
            {
                return this.lineSpacing;
            }
            set
            {
                this.lineSpacing = value;
                this.flags |= LegendFlags.a;
                this.RecalcFrameLayout(true);
            }
        }

        /// <summary>
        /// Asks the ambient to repaint with a fixed set of repaint flags.
        /// </summary>
        public void SizeToFit()
        {
            this.ambient.Repaint((RepaintFlags) 0x1020);
        }

        /// <summary>
        /// Designer serialization hook: the font is saved only when it was set on the legend rather
        /// than inherited from the ambient.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeFont()
        {
            return !this.ambientFont.IsFromAmbient;
        }

        /// <summary>
        /// Designer serialization hook: the text color is saved only when it was set on the legend
        /// rather than inherited.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeTextColor()
        {
            return !this.ambientTextColor.IsFromAmbient;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeCustomItems()
        {
            return (this.customItems != null);
        }
    }
}
