/*
 * Shows a chart's data as a docked table: one direction holds series and the other holds points,
 * swapped when IsVertical is true, with an optional header row and a row-header column. When
 * needsRefresh is set, UpdateLayoutCore rebuilds the layout before painting: it picks the data
 * source, measures cells, swaps the axis states for vertical mode, aligns with the chart and works
 * out scrolling. PaintBody then draws the background, grid lines, headers, cells and embedded
 * scroll bars. Two GridAxisState values hold the per-direction counts, scroll offset, label
 * source, scroll bar and highlighted index, and most methods read them. A double-click on an
 * editable grid opens a TextBox over the cell, and its key and focus handlers write the text back
 * into the data or the labels.
 */
namespace ChartFX.WinForms
{
  using System;
  using System.Drawing;
	using System.Text;
  using System.Data;
  using System.Windows.Forms;
  using System.ComponentModel;
  using ChartFX.WinForms.Adornments;
  using ChartFX.WinForms.Internal;
  using ChartFX.WinForms.Internal.Highlight;

  /// <summary>
  /// Represents the DataGrid to display the chart data.
  /// </summary>
  [ToolboxItem(false)]
  [TypeConverter(typeof(ExpandableObjectConverter))]
  public sealed partial class DataGrid : DockableBar, IRequiresAmbient, IPersistable, IUIObject, IScrollBarContainer, IDockableBarMouse, IHitTest, IHighlightSource, IGridHost
  {
    /// <summary>
    /// Both are logical sizes that MeasureColumns and MeasureHeaders turn into pixels with
    /// LogicalToPhysical; GetCellBounds also subtracts BorderWidth unconverted from the row height.
    /// </summary>
    const int BorderPadding = 2;
    const int BorderWidth = 1;
    /// <summary>
    /// Default for maxSizePercent; the BestSize handler scales the available total by this
    /// percentage, so 25 limits the docked extent to a quarter.
    /// </summary>
    const int DefaultMaxSizePercent = 25;
    /// <summary>
    /// GetCommandMenu adds the current Dock value to this base to form the id of the dock command
    /// it marks as checked.
    /// </summary>
    const int DockCommandBase = 29540;

    /// <summary>
    /// Source of scale info, colors, focus, commands and highlight management; stays null after the
    /// public constructor until IRequiresAmbient.SetAmbient runs.
    /// </summary>
    IAmbient ambient;
		/// <summary>
		/// Chosen on each layout as either the raw or the processed data of the scale info; it is
		/// read for cell values and written by edits, and Dispose clears it so a late editor
		/// LostFocus returns without committing.
		/// </summary>
		IDataEx dataEx;
    /// <summary>
    /// Set by setters, bar events and printing; PaintClient and GetCompactDisplaySizeAndLayout run
    /// the layout when it is true, and UpdateLayoutCore clears it.
    /// </summary>
    bool needsRefresh;
		/// <summary>
		/// After UpdateLayoutCore, horizontalState describes the columns and verticalState the
		/// rows. Because GridAxisState is a struct, the code changes its fields in place and passes
		/// it by ref to CellPainter.
		/// </summary>
		GridAxisState horizontalState, verticalState;
    /// <summary>
    /// True when the column labels report a non-empty label extent in MeasureHeaders; the header
    /// painters then show the label rather than the text.
    /// </summary>
    bool hasLabelExtent;
    /// <summary>
    /// True when dataEx is the same object as the raw data; a double-click opens an editor only
    /// when it is true.
    /// </summary>
    bool usesRawDataRef;
    /// <summary>
    /// True when columns are sized and scrolled to match the chart's point spacing, as decided in
    /// ApplyScaleInfo; the visible range and offset along the point axis then come from the chart.
    /// </summary>
    bool useChartSize;
    /// <summary>
    /// Pixels left over after dividing the width into equal columns; SetContentBounds adds it to
    /// the content width and GetCellBounds spreads it over the columns.
    /// </summary>
    int sizeRemainder;
    /// <summary>
    /// Copy of IsVertical taken during layout and after deserialization; when true, series run
    /// along the columns and points along the rows.
    /// </summary>
    bool isVertical;
    /// <summary>
    /// hasSeriesLabels makes every series use two rows, X values then Y values, because the X
    /// values are not shared; sharedXValues shows the shared X values as the point headers through
    /// AxisLabelCollection.
    /// </summary>
    bool hasSeriesLabels, sharedXValues;
    /// <summary>
    /// columnWidth can be widened for Spread layout or replaced by the chart's point spacing;
    /// baseColumnWidth keeps the measured width for GetContentSize.
    /// </summary>
    int columnWidth, rowHeight;
    int baseColumnWidth;
    /// <summary>
    /// gridRect covers the whole table, header row and row-header column included; contentRect
    /// covers only the data cells, starting after the header row and the row-header column.
    /// </summary>
    Rectangle contentRect, gridRect;
    /// <summary>
    /// Each wrapper's Get resolves its value against the ambient; the ShouldSerialize methods below
    /// report whether a wrapper's value is not the ambient's.
    /// </summary>
    AmbientFont fontAmbient;
    AmbientColor backColorDataAmbient;
    AmbientColor textColorDataAmbient, backColorDataAlternateAmbient, textColorDataAlternateAmbient, backColorHeaderAmbient, textColorHeaderAmbient, verticalGridColorAmbient, horizontalGridColorAmbient;

    bool showMarkers;
		Interlaced interlaced;
		bool showHeader;
		ContentLayout contentLayout;
    bool showHiddenSeries;
    /// <summary>
    /// Zero turns off the percentage scaling in the BestSize handler.
    /// </summary>
    short maxSizePercent;
    bool hideXValuesFlag;
    bool useRawDataFlag;
    bool xValuesAsHeadersFlag;
    bool readOnlyFlag;
    /// <summary>
    /// Created on first use of Cells, or replaced by deserialization; ApplyCellStyle does nothing
    /// while it is null.
    /// </summary>
    CellAttributesCollection cellAttributes;
    /// <summary>
    /// Assigned a new SeriesPointIndex by every IHitTest.HitTest call and exposed as the hit's
    /// ContextData.
    /// </summary>
    SeriesPointIndex selectedPoint;
    HighlightDataGridAttributes highlightAttributes;
    /// <summary>
    /// Text that was put into the editor when it opened or moved; CommitEditText skips the write
    /// when the text still equals it, and a Tab key-up puts it back.
    /// </summary>
    string editText;

    /// <summary>
    /// The scroll bar being dragged, set between mouse down and mouse up or cancel; while it is
    /// set, highlighting is not asked about the pointer.
    /// </summary>
    EmbeddedScrollBar activeScrollBar;
    /// <summary>
    /// Kept so OnEditLostFocus can unsubscribe the same delegate instances that BeginEdit
    /// subscribed.
    /// </summary>
    EventHandler lostFocusHandler;
    KeyEventHandler keyDownHandler, keyUpHandler;

    /// <summary>
    /// Creates a new data grid to be attached to a <see cref="Chart"/>.
    /// </summary>
    /// <seealso cref="Chart.DataGrid"/>
    public DataGrid() : this ((IAmbient)null)
    {
    }

    /// <summary>
    /// Field defaults here match the defaults passed to the persistence calls in
    /// IPersistable.Serialize, so an unchanged grid writes no values.
    /// </summary>
    internal DataGrid(IAmbient ambient) : base(ElementColor.Grid)
    {
      this.ambient = ambient;
      showMarkers = true;
      showHeader = true;
      interlaced = Interlaced.None;
      // -1 marks "no layout yet"; ApplyScrollLayout replaces it with at least 1.
      verticalState.VisibleCount = horizontalState.VisibleCount = -1;
      xValuesAsHeadersFlag = true;
      // -1 in verticalState.highlightIndex means no editor is open; the mouse handlers pass events
      // to highlighting only in that state.
      verticalState.highlightIndex = horizontalState.highlightIndex = -1;
      maxSizePercent = DefaultMaxSizePercent;
      backColorDataAmbient = new AmbientColor(ElementColor.DataGridBackground);
      textColorDataAmbient = new AmbientColor(ElementColor.DataGridForeground);
      backColorDataAlternateAmbient = new AmbientColor(ElementColor.DataGridBackground2);
      textColorDataAlternateAmbient = new AmbientColor(ElementColor.DataGridForeground2);
      backColorHeaderAmbient = new AmbientColor(ElementColor.DataGridBackgroundHeader);
      textColorHeaderAmbient = new AmbientColor(ElementColor.DataGridForegroundHeader);
      verticalGridColorAmbient = new AmbientColor(ElementColor.DataGridGrid);
      horizontalGridColorAmbient = new AmbientColor(ElementColor.DataGridGrid);
      fontAmbient = new AmbientFont();
      readOnlyFlag = true;
      contentLayout = ContentLayout.Spread;

      // Forces the first paint or size query to run the full layout.
      needsRefresh = true;
      AutoSize = true;
      Dock = DockArea.Bottom;
      Flags |= BarFlags.PaintBackground;
      Border = DockBorder.None;
      ExternalGap = 5;
      ZOrder = 20;
  
      // Highlight attributes need the ambient; without one they are created later by SetAmbient.
      if (this.ambient != null)
        EnsureHighlightAttributes();
    }

		/// <summary>
		/// Runs on BarEvent.Init so Compact agrees with the content layout loaded before
		/// initialization.
		/// </summary>
		private void OnInitialized()
		{
			UpdateCompactMode();
		}

    /// <summary>
    /// Base disposal runs first; then the font wrapper is released and dataEx dropped, which makes
    /// OnEditLostFocus a no-op afterwards.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      base.Dispose (disposing);
      fontAmbient.Dispose();
      dataEx = null;
    }

    #region IRequiresAmbient Members

    /// <summary>
    /// Rebinds the cell attributes and highlight attributes to the new ambient and forces a new
    /// layout, since all measurements come from it.
    /// </summary>
    void IRequiresAmbient.SetAmbient(IAmbient ambient)
    {
      this.ambient = ambient;
      AmbientUtils.SetAmbient (cellAttributes, ambient);
      EnsureHighlightAttributes();
      needsRefresh = true;
    }

    #endregion

    #region IPersistable Members

    /// <summary>
    /// One method both reads and writes: each call passes the stored name, the current value and a
    /// default, and on read the result replaces the field. Base state is handled first by
    /// Serialize.
    /// </summary>
    void IPersistable.Serialize(bool bRead, IPersistBase p)
    {
      Serialize(bRead, p);

      fontAmbient.Serialize("Font", p);
      contentLayout = (ContentLayout)p.Serialize("ContentLayout", (Enum)contentLayout, (Enum)ContentLayout.Spread);
			interlaced = (Interlaced)p.Serialize("Interlaced", (Enum)interlaced, (Enum)Interlaced.None);
      backColorDataAmbient.Serialize("BackColorData", p);
      textColorDataAmbient.Serialize("TextColorData", p);
      backColorDataAlternateAmbient.Serialize("BackColorDataAlternate", p);
      textColorDataAlternateAmbient.Serialize("TextColorDataAlternate", p);
      verticalGridColorAmbient.Serialize("VerticalGridColor", p);
      horizontalGridColorAmbient.Serialize("HorizontalGridColor", p);
      backColorHeaderAmbient.Serialize("BackColorHeader", p);
      textColorHeaderAmbient.Serialize("TextColorHeader", p);
      p.Serialize("ShowMarkers", ref showMarkers, true);
      p.Serialize("ShowHeader", ref showHeader, true);
      p.Serialize("ShowHiddenSeries", ref showHiddenSeries, false);
      p.Serialize("MaxSizePercentage", ref maxSizePercent, (short)DefaultMaxSizePercent);
      p.Serialize("ReadOnly", ref readOnlyFlag, true);
      p.Serialize("UseRawData", ref useRawDataFlag, false);
      p.Serialize("XValuesAsHeaders", ref xValuesAsHeadersFlag, true);
      // The returned objects are stored back, so on read the cell and highlight attributes become
      // the deserialized instances.
      cellAttributes = (CellAttributesCollection) p.Serialize("Cells", cellAttributes, "CellAttributesCollection", ObjFlags.LinkContent);
      highlightAttributes = (HighlightDataGridAttributes) p.Serialize("Highlight", highlightAttributes, "HighlightDataGridAttributes", 0);
      // The first visible column and row are kept as the two scroll offsets.
      p.Serialize("FirstColumn", ref horizontalState.ScrollOffset, 0);
      p.Serialize("FirstRow", ref verticalState.ScrollOffset, 0);
      // Only files of version 8 or later carry HideXValues; with older files the flag keeps its
      // current value.
      if (p.FileVersion >= 8)
        p.Serialize("HideXValues", ref hideXValuesFlag, false);

      // Refreshes the cached orientation after a read, so ScrollPosition uses the right axis state
      // before the next layout.
      isVertical = this.IsVertical;

      UpdateCompactMode();
    }

    /// <summary>
    /// Does nothing until an ambient is attached.
    /// </summary>
    void RequestRepaint(RepaintFlags rf)
    {
      if (ambient != null)
        ambient.Repaint(rf);
    }
    #endregion

    /// <summary>
    /// Reuses an existing (possibly deserialized) highlight attributes object and points it at this
    /// grid, or creates one; then binds it to the ambient and to the hosting control.
    /// </summary>
    void EnsureHighlightAttributes()
    {
      IGridHost host = this;
      if (highlightAttributes == null)
        highlightAttributes = new HighlightDataGridAttributes(host);
      else
        ((HighlightLegendAttributes)highlightAttributes).Target = host;
      AmbientUtils.SetAmbient(highlightAttributes, ambient);
      highlightAttributes.Control = Control;
    }

    #region IScrollBarContainer Members

    /// <summary>
    /// Called by an embedded scroll bar while tracking: the bar's Position becomes the first
    /// visible column or row index, and the grid repaints.
    /// </summary>
    void IScrollBarContainer.UpdateScrollPosition(EmbeddedScrollBar sb)
    {
      if (sb.Horizontal)
        horizontalState.ScrollOffset = sb.Position;
      else
        verticalState.ScrollOffset = sb.Position;
      Repaint();
    }

    #endregion

    #region IHighlightSource Members

    /// <summary>
    /// Decides whether the pointer over the grid produces a highlight and, if it does, builds the
    /// resolver. Header cells always qualify; data cells follow highlightAttributes.DataCells
    /// unless the request is immediate.
    /// </summary>
    bool IHighlightSource.IsHighlight(Chart chart, Point pt, HighlightEventArgs args)
    {
      // While a scroll bar is being dragged, the grid highlights nothing.
      if (activeScrollBar != null)
        return false;

      int row, column;
      if (!this.HitTestCell(pt.X, pt.Y, out row, out column))
        return false;

      // GetVisibleRange returns -1 for the side a header cell lacks, so both values are -1 or
      // greater only for data cells.
      int series;
      int point;
      this.GetVisibleRange(row, column, out series, out point);

      if (series != -1 && point != -1)
      {
        // In immediate mode only header cells highlight; data cells are refused.
        if ((args.Mode & HighlightModes.Immediate) != 0)
          return false;

        switch (this.highlightAttributes.DataCells)
        {
          case DataGridHighlightStyle.None:
            return false;
          // Auto highlights the whole series unless the gallery is a one-series type, in which
          // case the single point stays selected.
          case DataGridHighlightStyle.Auto:
            if ((ambient.ScaleInfo.m_dwTypeProp & GalleryProp.OneSeries) == 0)
              point = -1;
            break;
          case DataGridHighlightStyle.Series:
            point = -1;
            break;
        }
      }

      // Lets the highlight attributes turn this request into an immediate one for the next hover.
      if (this.highlightAttributes.Immediate)
        args.Mode |= HighlightModes.Immediate;

      // A point header has no series, so the global type properties decide whether the highlight
      // is drawn as connected.
      GalleryProp tp;
      if (series >= 0)
        tp = chart.Series[series].TypeProp;
      else
        tp = ambient.GlobalAttributes.typeProp;

      bool connected = (tp & GalleryProp.Connected) != 0;
      // Connected galleries make the resolver treat the series as a connected line rather than
      // separate marks.
      args.Resolver = new SeriesPointResolver(chart, series, point, (Pane)null, false, connected);
      return true;
    }
    
    void IHighlightSource.ResetMouse()
    {
      ResetMouseEventArgs();
    }

    #endregion

    /// <summary>
    /// Maps a pixel to an absolute cell: column 0 is the row-header column, and row 0 is the header
    /// row when showHeader is set. With CellSize 60, columnWidth 50, rowHeight 20 and the grid at
    /// the origin, the point (135, 45) gives column (135-60)/50+1 = 2 and row 45/20 = 2 before
    /// scroll offsets are added.
    /// </summary>
    bool HitTestCell(int x, int y, out int row, out int column)
    {
      x -= this.gridRect.X;
      y -= this.gridRect.Y;

      if (x < verticalState.CellSize)
        column = 0;
      else
        column = (x - verticalState.CellSize) / this.columnWidth + 1;
      row = y / rowHeight;

      // The outputs are computed first so they are assigned even when the grid is empty.
      if (verticalState.TotalCount == 0 || horizontalState.TotalCount == 0)
        return false;

      int rowLimit = this.showHeader ? verticalState.VisibleCount + 1 : verticalState.VisibleCount;
      // Hits past the visible columns or rows return -1, -1; only the corner cell (0, 0) with a
      // header passes this branch.
      if (column > horizontalState.VisibleCount || row >= rowLimit)
      {
        if (column + row > 0 || !this.showHeader)
        {
          row = column = -1;
          return false;
        }
      }

      // The header row and the row-header column do not scroll, so only data indices get the
      // scroll offset; the results are absolute and can be passed to GetCellBounds.
      if (!this.showHeader || row > 0)
        row += verticalState.ScrollOffset;

      if (column > 0)
        column += horizontalState.ScrollOffset;

      // The header corner cell is no hit; without a header, (0, 0) is a real data row.
      return row != 0 || column != 0 || !this.showHeader;
    }

    /// <summary>
    /// Inverse of HitTestCell: turns an absolute row and column back into pixels by subtracting the
    /// scroll offsets. With CellSize 60, columnWidth 50 and a horizontal offset of 1, column 3
    /// starts at 60 + (3-1-1)*50 + 1 = 111.
    /// </summary>
    Rectangle GetCellBounds(int row, int column)
    {
      Rectangle r = this.gridRect;

      if (column == 0)
        r.Width = verticalState.CellSize - 1;
      else
      {
        r.X += verticalState.CellSize + (column - 1 - horizontalState.ScrollOffset) * this.columnWidth + 1;
        r.Width = columnWidth - 1;
      }

      // Row 0 stays on the top edge of the grid; other rows move down by their distance from the
      // first visible row, plus one pixel for the grid line.
      if (row != 0)
        r.Y += (row - verticalState.ScrollOffset) * rowHeight + 1;

      r.Height = rowHeight - BorderWidth;
      // Spreads sizeRemainder across the columns in proportion to their position: with a remainder
      // of 6 and 3 visible columns, column 2 (no scroll) shifts 6*2/3 = 4 pixels right.
      r.Offset(this.sizeRemainder * (column - horizontalState.ScrollOffset) / horizontalState.VisibleCount, 0);
      return r;
    }

    /// <summary>
    /// Produces the editor text for the highlighted cell: a row label for column 0, a column label
    /// for the header row, and otherwise the formatted value. A null result becomes an empty
    /// string.
    /// </summary>
    string GetCellText(out Axis axis)
    {
      string text;
      axis = null;
      if (horizontalState.highlightIndex == 0)
      {
        // When series labels double the rows in horizontal mode, two rows share one series label,
        // so the actual row index is halved.
        int step = hasSeriesLabels && !isVertical ? 2 : 1;
        ILabelCollection labels = this.GetLabelCollection(!isVertical);
        text = labels[this.GetColumnOffset(this.showHeader ? verticalState.highlightIndex - 1 : verticalState.highlightIndex, true) / step];
      }
      else if (verticalState.highlightIndex == 0 && this.showHeader)
      {
        int step = hasSeriesLabels && isVertical ? 2 : 1;
        ILabelCollection labels = this.GetLabelCollection(isVertical);
        text = labels[this.GetColumnOffset(horizontalState.highlightIndex - 1, false) / step];
      }
      else
      {
        // raw=true makes ResolveCellValue map visible indices to actual ones through
        // GetColumnOffset; the header row is taken off the row index first.
        double pv = this.GetCellValue(this.showHeader ? verticalState.highlightIndex - 1 : verticalState.highlightIndex, horizontalState.highlightIndex - 1, out axis, true);

        if (DataValues.IsHiddenValue(pv))
          text = null;
        else
          text = axis.GetActiveFormat().FormatTemporary(pv / axis.ScaleUnit);
      }

      if (text == null)
        return string.Empty;
      return text;
    }

    /// <summary>
    /// Returns the labels for the series side (series=true) or the point side: the state is chosen
    /// by orientation, because the states swap in vertical mode. Shared X values on the point side
    /// are wrapped so they read and write the X data.
    /// </summary>
    private ILabelCollection GetLabelCollection(bool series)
    {
			ILegendItemCollection ft;
      if (series != this.isVertical)
        ft = verticalState.labels;
      else
        ft = horizontalState.labels;

      if (this.sharedXValues && ft is AxisX)
        return new DataGrid.AxisLabelCollection(ft as Axis, this.dataEx);
      return ft.Labels;
    }

    /// <summary>
    /// Escape cancels: it unlocks the highlight, clears both indices and gives focus back to the
    /// chart; if the editor then loses focus, CommitEditText sees -1 indices and discards the text.
    /// </summary>
    void OnEditKeyDown(object sender, KeyEventArgs e)
    {
      TextBox editor = (TextBox) sender;
      switch (e.KeyCode)
      {
        case Keys.Escape:
          e.Handled = true;
          if (verticalState.highlightIndex != -1)
            highlightAttributes.Lock(-1);
          verticalState.highlightIndex = horizontalState.highlightIndex = -1;
          ambient.SetFocus();
          break;

        // Return only moves focus away; the text is written by OnEditLostFocus.
        case Keys.Return:
          e.Handled = true;
          ambient.SetFocus();
          break;

        // Handled is true only when HandleEditNavigation acted, so plain Left and Right still move
        // the caret inside the text.
        case Keys.Tab:
        case Keys.Left:
        case Keys.Up:
        case Keys.Right:
        case Keys.Down:
          e.Handled = HandleEditNavigation(editor, e.KeyCode, e.Modifiers);
          break;

        default:

          break;
      }
    }

    /// <summary>
    /// After a Tab press, restores the text that HandleEditNavigation put into the editor and
    /// selects it, replacing whatever the Tab did to the text.
    /// </summary>
    void OnEditKeyUp(object sender, KeyEventArgs e)
    {
      switch (e.KeyCode)
      {
        case Keys.Tab:
          TextBox tb = (TextBox) sender;
          tb.Text = editText;
          tb.SelectAll();
          e.Handled = true;
          break;

        default:
          e.Handled = false;
          break;
      }
    }

    /// <summary>
    /// Moves the editor one cell and returns whether the key was used. Tab acts as Ctrl+Right, or
    /// Ctrl+Left with Shift. Left and Right need Control and wrap between rows: with 5 columns,
    /// Ctrl+Right on column 5 gives xDelta -4 and yDelta 1, which lands on column 1 of the next
    /// row.
    /// </summary>
    private bool HandleEditNavigation(TextBox control, Keys key, Keys mod)
    {
      int row = verticalState.highlightIndex;
      int column = horizontalState.highlightIndex;
      // Without a header, data rows start at index 0; adding 1 keeps the bounds checks below in
      // the same 1-based range as with a header.
      if (!this.showHeader)
        row++;

      int startRow = row;
      int startColumn = column;
      int xDelta = 0;
      int yDelta = 0;

      if (key == Keys.Tab)
      {
        mod |= Keys.Control;
        key = (mod & Keys.Shift) != 0 ? Keys.Left : Keys.Right;
      }

      switch (key)
      {
        case Keys.Left:
          if ((mod & Keys.Control) == 0)
            return false;
          xDelta = -1;
          if (column == 1)
          {
            xDelta = horizontalState.TotalCount - 1;
            yDelta = -1;
          }
          break;
        case Keys.Right:
          if ((mod & Keys.Control) == 0)
            return false;
          // From the row-header column (index 0), Right leaves the position unchanged but still
          // counts as handled.
          if (horizontalState.highlightIndex > 0)
          {
            xDelta = 1;
            if (column == horizontalState.TotalCount)
            {
              xDelta = -(horizontalState.TotalCount - 1);
              yDelta = 1;
            }
          }
          break;
        case Keys.Up:
          yDelta = -1;
          break;
        case Keys.Down:
          // With a header shown, Down from the header row is blocked.
          if (verticalState.highlightIndex > 0 || !this.showHeader)
            yDelta = 1;
          break;
        default:
          return false;
      }

      row += yDelta;
      column += xDelta;

      // Moves off the data area return true, so the key is swallowed without any change; staying
      // on the same header row or column is allowed.
      if (row < 1 && row != startRow)
        return true;
      if (row > verticalState.TotalCount)
        return true;
      if (column < 1 && column != startColumn)
        return true;
      if (column > horizontalState.TotalCount)
        return true;

      // Commits before the indices change, because CommitEditText reads the current highlight
      // indices.
      this.CommitEditText(control.Text);
      verticalState.highlightIndex += yDelta;
      horizontalState.highlightIndex += xDelta;

      // Scrolls one step only when the target row leaves the window, then clamps the offset to the
      // range 0 to Total-Visible and moves the scroll bar to match.
      if (yDelta != 0 && (row <= verticalState.ScrollOffset || row > verticalState.ScrollOffset + verticalState.VisibleCount))
      {
        verticalState.ScrollOffset += yDelta;
        verticalState.ScrollOffset = Math.Max(verticalState.ScrollOffset, 0);
        verticalState.ScrollOffset = Math.Min(verticalState.ScrollOffset, verticalState.TotalCount - verticalState.VisibleCount);
        verticalState.SyncScrollBar();
        this.Repaint();
      }

      if (xDelta != 0 && (column <= horizontalState.ScrollOffset || column > horizontalState.ScrollOffset + horizontalState.VisibleCount))
      {
        horizontalState.ScrollOffset += xDelta;
        horizontalState.ScrollOffset = Math.Max(horizontalState.ScrollOffset, 0);
        horizontalState.ScrollOffset = Math.Min(horizontalState.ScrollOffset, horizontalState.TotalCount - horizontalState.VisibleCount);
        horizontalState.SyncScrollBar();
        this.Repaint();
      }

      Axis xAssignedAxis;
      // Reloads the editor with the new cell's text and moves it over that cell.
      this.editText = GetCellText(out xAssignedAxis);
      control.Text = this.editText;
      PositionEditor(control);
      control.SelectAll();
      this.UpdateHighlightState(true);
      return true;
    }

    /// <summary>
    /// Moves and resizes the editor over the highlighted cell; when either index is out of range
    /// the editor stays where it is.
    /// </summary>
    private void PositionEditor(TextBox textBox)
    {
      Rectangle myBounds;
      if (verticalState.highlightIndex >= 0 && verticalState.highlightIndex <= verticalState.TotalCount && horizontalState.highlightIndex >= 0 && horizontalState.highlightIndex <= horizontalState.TotalCount)
      {
        myBounds = GetCellBounds(verticalState.highlightIndex, horizontalState.highlightIndex);
				textBox.Location = myBounds.Location;
				textBox.Size = myBounds.Size;
			}
    }

    /// <summary>
    /// Ends editing: commits the text, clears the highlight, tells the highlight manager to ignore
    /// this grid, unlocks, resets the indices, unhooks the handlers, returns focus and removes the
    /// editor. A SecurityException in unhooking or removal is swallowed, so the later steps still
    /// run.
    /// </summary>
    private void OnEditLostFocus(object sender, EventArgs e)
    {
      // After Dispose there is no data to commit into.
      if (this.dataEx == null)
				return;

      TextBox tb = (TextBox) sender;
      CommitEditText(tb.Text);
      UpdateHighlightState(false);
      highlightAttributes.HighlightManager.Ignore(this);

      if (verticalState.highlightIndex != -1)
        highlightAttributes.Lock(-1);

      verticalState.highlightIndex = horizontalState.highlightIndex = -1;

      try
      {
				tb.LostFocus -= lostFocusHandler;
				tb.KeyDown -= keyDownHandler;
				tb.KeyUp -= keyUpHandler;
      }
      catch (System.Security.SecurityException) {}

      ambient.SetFocus();

      try
      {
				tb.Hide();
				tb.Parent.Controls.Remove(tb);
      }
      catch (System.Security.SecurityException) {}
    }

    /// <summary>
    /// Highlights the series and point behind the edited cell, or clears the highlight; nothing
    /// happens while highlighting is turned off in the ambient.
    /// </summary>
    private void UpdateHighlightState(bool active)
    {
      if (!ambient.HighlightManager.Enabled)
        return;

      if (active)
      {
        int series, point;
        this.GetVisibleRange(verticalState.highlightIndex, horizontalState.highlightIndex, out series, out point);
        this.highlightAttributes.HighlightPoint(ambient as Chart, series, point);
      }
      else
        this.highlightAttributes.ClearHighlight();
    }

    /// <summary>
    /// Opens the editor for the cell that OnMouseDown stored in the highlight indices. Lock(1)
    /// holds the highlight on the edited cell; the Escape and lost-focus paths release it with
    /// Lock(-1).
    /// </summary>
    private bool BeginEdit()
    {
      TextBox control;

      if (verticalState.highlightIndex < 0 || horizontalState.highlightIndex < 0)
        return false;

      this.highlightAttributes.Lock(1);

      control = new TextBox();
      Axis xAssignedAxis;
      this.editText = GetCellText(out xAssignedAxis);
      control.Text = this.editText;
      control.BorderStyle = System.Windows.Forms.BorderStyle.None;

      Color backColor, foreColor;
      // The header row uses the header colors; every other cell uses the data colors.
      if (verticalState.highlightIndex == 0 && showHeader)
      {
        backColor = BackColorHeader;
        foreColor = TextColorHeader;
      }
      else
      {
        foreColor = TextColorData;
        backColor = BackColorData;
      }

      Color solidBack, otherColor;
      // The editor background is set only from a fully opaque face color (alpha 255); otherwise
      // the TextBox keeps its default background.
      ChartUtilities.Get3DFaceColors(backColor, out solidBack, out otherColor);
			control.CausesValidation = false;
      control.ForeColor = foreColor;
      if (solidBack.A == 255)
        control.BackColor = solidBack;

      // Multiline lets the TextBox take the cell height set by PositionEditor; WordWrap off keeps
      // the text on one line.
      control.Multiline = true;
      control.WordWrap = false;
      control.Font = Font;

      PositionEditor(control);

			// The editor is parented to the chart control and shown before it takes focus.
			control.Parent = Control;
			control.Show();

      lostFocusHandler = new EventHandler(this.OnEditLostFocus);
      keyDownHandler = new KeyEventHandler(this.OnEditKeyDown);
      keyUpHandler = new KeyEventHandler(this.OnEditKeyUp);

      // If wiring events or focusing throws a SecurityException, the editor is disposed and
      // editing is not started.
      try
      {
		    control.LostFocus += this.lostFocusHandler;
		    control.KeyDown += this.keyDownHandler;
		    control.KeyUp += this.keyUpHandler;
        control.AcceptsTab = true;
        control.Focus();
        control.SelectAll();
      }
      catch (System.Security.SecurityException)
      {
        control.Dispose();
        return false;
      }

      UpdateHighlightState(true);
      return true;
    }

    /// <summary>
    /// Inverse of GetVisibleRange, used for highlighting: an actual series index becomes a visible
    /// row by subtracting hidden series before it, doubling for paired rows, swapping for vertical
    /// mode and adding the header offsets. Series 3 with series 1 hidden, no X rows and a header
    /// shown gives series 2, row 3 and column point+1.
    /// </summary>
    private void MapVisibleIndices(int series, int point, out int row, out int column)
    {
      if (HasHiddenSeries)
      {
        int count = series;
        for (int i = 0; i < count; i++)
        {
          if (!this.IsSeriesShown(i))
            series--;
        }
      }

      if (hasSeriesLabels)
        series *= 2;

      // A -1 series or point stays -1 through these steps, so header highlights map to row 0 or
      // column 0.
      if (isVertical)
        ChartUtilities.Swap(ref point, ref series);

      column = point + 1;
      row = this.showHeader ? series + 1 : series;
    }

    /// <summary>
    /// Turns an absolute grid row and column into series and point. The header row or column passes
    /// -1 into GetColumnOffset, which then yields a negative value for that side.
    /// </summary>
    private void GetVisibleRange(int row, int column, out int series, out int point)
    {
      series = this.GetColumnOffset(this.showHeader ? row - 1 : row, true);
      point = this.GetColumnOffset(column - 1, false);

      if (isVertical)
        ChartUtilities.Swap(ref point, ref series);

      // Paired rows belong to one series: rows 4 and 5 both give series 2. Negative header values
      // are left as they are.
      if (hasSeriesLabels && series > 0)
        series = series / 2;
    }

    /// <summary>
    /// Writes the edited text back. It does nothing without an edited cell or when the text is
    /// unchanged; header cells change a label, and data cells parse a number into the X or Y data.
    /// </summary>
    private void CommitEditText(string text)
    {
      if (verticalState.highlightIndex < 0 || horizontalState.highlightIndex < 0)
        return;

      if (this.editText.Equals(text))
        return;

      int series, point;
      this.GetVisibleRange(verticalState.highlightIndex, horizontalState.highlightIndex, out series, out point);

      // A header edit has -1 on one side: GetLabelCollection(point == -1) picks the series labels
      // for a row header, and Math.Max takes the index that is not -1.
      if (series == -1 || point == -1)
      {
        if (this.RaiseLabelChanged(ref text, series, point, null))
          return;

        ILabelCollection labels = this.GetLabelCollection(point == -1);
        labels[Math.Max(series, point)] = text;
        needsRefresh = true;
        Repaint();
        return;
      }

      Axis axis;
      // Re-resolves the actual series, point and axis for the cell, so the right array and format
      // are used; even rows of a pair hold X values.
      double oldValue = this.ResolveCellValue(this.showHeader ? verticalState.highlightIndex - 1 : verticalState.highlightIndex, horizontalState.highlightIndex - 1, out axis, out series, out point, true);
      if (this.RaiseLabelChanged(ref text, series, point, axis))
        return;

      double newVal;
      // An empty text writes the constant 1e108 without parsing.
      if (text.Length == 0)
        newVal = 1e108;
      else
      {
        // Text that does not parse is dropped without any change.
        try
        {
          newVal = axis.GetActiveFormat().Parse(text);
        }
        catch (FormatException) { return; }

        if (newVal == oldValue)
          return;
      }

      // CommitChanges runs after the single-value write.
      if (axis.YAxis)
        dataEx.Y[series, point] = newVal;
      else
        dataEx.X[series, point] = newVal;

      dataEx.CommitChanges();
    }

    /// <summary>
    /// Lets the chart's data-changed handler see the edit: Handled=true makes the caller skip its
    /// own write, and TextChanged replaces the text. Without a chart ambient the edit goes ahead
    /// unchanged.
    /// </summary>
    private bool RaiseLabelChanged(ref string text, int series, int point, Axis axis)
    {
      Chart chart = ambient as Chart;
      if (chart == null)
        return false;

      PointLabelEventArgs args = new PointLabelEventArgs(text, series, point, axis);
      chart.OnDataChangedByUser(args);
      if (args.Handled)
        return true;

      if (args.TextChanged)
        text = args.Text;
      return false;
    }

    internal bool UseChartSize => this.useChartSize;

    /// <summary>
    /// Every layout other than Spread makes the bar compact.
    /// </summary>
    private void UpdateCompactMode()
    {
      Compact = !(this.contentLayout == ContentLayout.Spread);
    }

    protected override DockBorder DefaultDockBorder => DockBorder.None;

    protected override DockArea DefaultDock => DockArea.Bottom;

    public override string ToString()
    {
      return "Data Grid";
    }

    #region Public Interface

    /// <summary>
    /// Sets the font for the data grid.
    /// </summary>
    [Browsable (false)]
  	public Font Font
    {
      // Font changes the row height and column widths, so the setter recalculates the frame layout
      // instead of only repainting.
      get
      {
        return fontAmbient.Get(ambient);
      }
      set
      {
        fontAmbient.Set(value);
        RecalcFrameLayout(true);
      }
    }

    /// <summary>
    /// Sets the background color for the data cells.
    /// </summary>
    [SfxDescription("DataGrid.BackColorData"), NotifyParentProperty(true)]
    public Color BackColorData
    {
      get
      {
        return backColorDataAmbient.Get(ambient);
      }

      // Color setters only repaint, because colors do not affect the layout.
      set
      {
        backColorDataAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the text color for the data cells.
    /// </summary>
    [SfxDescription("DataGrid.TextColorData"), NotifyParentProperty(true)]
    public Color TextColorData
    {
      get
      {
        return textColorDataAmbient.Get(ambient);
      }

      set
      {
        textColorDataAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the alternative background color for the data cells.
    /// </summary>
    [SfxDescription("DataGrid.BackColorDataAlternate"), NotifyParentProperty(true)]
    public Color BackColorDataAlternate
    {
      get
      {
        return backColorDataAlternateAmbient.Get(ambient);
      }

      set
      {
        backColorDataAlternateAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the alternative text color for the data cells.
    /// </summary>
    [SfxDescription("DataGrid.TextColorDataAlternate"), NotifyParentProperty(true)]
    public Color TextColorDataAlternate
    {
      get
      {
        return textColorDataAlternateAmbient.Get(ambient);
      }

      set
      {
        textColorDataAlternateAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the background color for the header cells.
    /// </summary>
    [SfxDescription("DataGrid.BackColorHeader"), NotifyParentProperty(true)]
    public Color BackColorHeader
    {
      get
      {
        return backColorHeaderAmbient.Get(ambient);
      }
      set
      {
        backColorHeaderAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the text color for the header cells.
    /// </summary>
    [SfxDescription("DataGrid.TextColorHeader"), NotifyParentProperty(true)]
    public Color TextColorHeader
    {
      get
      {
        return textColorHeaderAmbient.Get(ambient);
      }
      set
      {
        textColorHeaderAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the vertical grid color for the data cells.
    /// </summary>
    [SfxDescription("DataGrid.VerticalGridColor"), NotifyParentProperty(true)]
    public Color VerticalGridColor
    {
      get
      {
        return verticalGridColorAmbient.Get(ambient);
      }
      set
      {
        verticalGridColorAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the horizontal grid color for the data cells.
    /// </summary>
    [SfxDescription("DataGrid.HorizontalGridColor"), NotifyParentProperty(true)]
    public Color HorizontalGridColor
    {
      get
      {
        return horizontalGridColorAmbient.Get(ambient);
      }
      set
      {
        horizontalGridColorAmbient.Set(value);
        Repaint();
      }
    }

    /// <summary>
    /// Sets the content layout.
    /// </summary>
    /// <remarks>
    /// <para>Unlike other elements in DravoTec, the <see cref="DataGrid"/> will display correctly with all the layout options.</para>
    /// <para>However, when providing compact layout, the <see cref="DataGrid"/> will embed scroll bars and allow the user to read as much data as necessary.  When spread, a 
    /// full view of the <see cref="DataGrid"/> will be provided.</para>
    /// <para>The type of scroll bars and the position of the data are controlled by <see cref="DataGrid.ScrollPosition"/> and <see cref="DataGrid.MaxSizePercentage"/>.</para>
    /// </remarks>
    [NotifyParentProperty(true), DefaultValue(ContentLayout.Spread), SfxDescription("DataGrid.ContentLayout")]
    public ContentLayout ContentLayout
    {
      get
      {
        return this.contentLayout;
      }
      // Updates the compact flag and forces a new layout, since scrolling and column stretching
      // depend on the layout.
      set
      {
        this.contentLayout = value;
        UpdateCompactMode();
        this.needsRefresh = true;
        Repaint();
      }
    }

    /// <summary>
    /// Sets the interlaced mode.
    /// </summary>
    /// <seealso cref="DataGrid.BackColorDataAlternate"/>
    /// <seealso cref="DataGrid.TextColorDataAlternate"/>
    [NotifyParentProperty(true), SfxDescription("DataGrid.Interlaced"), DefaultValue(Interlaced.None)]
    public Interlaced Interlaced
    {
      get
      {
				return interlaced;
      }
      set
      {
				interlaced = value;
        Repaint();
      }
    }

    /// <summary>
    /// Controls the visibility of the markers in series view mode.
    /// </summary>
    [DefaultValue(true), SfxDescription("DataGrid.ShowMarkers"), NotifyParentProperty(true)]
    public bool ShowMarkers
    {
      get
      {
        return showMarkers;
      }

      // Markers add padding to header cells, so the layout must be redone.
      set
      {
        showMarkers = value;
        this.needsRefresh = true;
        Repaint();
      }
    }

    /// <summary>
    /// Controls the visibility of the header.
    /// </summary>
    [DefaultValue(true), NotifyParentProperty(true), SfxDescription("DataGrid.ShowHeader")]
    public bool ShowHeader
    {
      get => showHeader;
      // The header row changes the row count and the content height, so the frame layout is
      // recalculated.
      set 
      { 
        showHeader = value;
        RecalcFrameLayout(true);
      }
    }

    /// <summary>
    /// Shows/hides hidden series.
    /// </summary>
    [SfxDescription("DataGrid.ShowHiddenSeries"), NotifyParentProperty(true), DefaultValue(false)]
    public bool ShowHiddenSeries
    {
      get
      {
        return showHiddenSeries;
      }
      set
      {
        showHiddenSeries = value;
        RecalcFrameLayout(true);
      }
    }

    /// <summary>
    /// Sets the scroll position of the data grid.
    /// </summary>
    /// <seealso cref="DataGrid.ScrollSize"/>
    [SfxDescription("DataGrid.ScrollPosition"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public int ScrollPosition
    {
      // Reads the offset along the point axis: columns normally, rows when isVertical is set. The
      // setter stores the value as given and moves the matching scroll bar.
      get
      {
        if (this.isVertical)
          return verticalState.ScrollOffset;
        else
          return horizontalState.ScrollOffset;
      }
      set
      {
        if (this.isVertical)
        {
          verticalState.ScrollOffset = value;
          verticalState.SyncScrollBar();
        }
        else
        {
          horizontalState.ScrollOffset = value;
          horizontalState.SyncScrollBar();
        }

        Repaint();
      }
    }

    /// <summary>
    /// Used to obtain the size of the scroll bar.
    /// </summary>
    /// <remarks>
    /// When using <see cref="DataGrid.ScrollPosition"/>, this value limits the valid scroll positions.
    /// </remarks>
    [SfxDescription("DataGrid.ScrollSize"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public int ScrollSize
    {
      // Asks the ambient to update its scale info, then returns the number of hidden positions
      // along the point axis; 40 points with 10 visible gives 30.
      get
      {
        ambient.UpdateScaleInfo(null, false, Rectangle.Empty);
        if (this.isVertical)
          return verticalState.TotalCount - verticalState.VisibleCount;
        else
          return horizontalState.TotalCount - horizontalState.VisibleCount;
      }
    }

    /// <summary>
    /// Controls the maximum threshold above which scroll bars will be shown.
    /// </summary>
    [SfxDescription("DataGrid.MaxSizePercentage"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public short MaxSizePercentage
    {
      get
      {
        return maxSizePercent;
      }
      // Takes effect the next time the dock layout asks for the best size.
      set
      {
        maxSizePercent = value;
        Repaint();
      }
    }

    /// <summary>
    /// Controls the visibility of the labels on the X axis.
    /// </summary>
    [SfxDescription("DataGrid.HideXValues"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool HideXValues
    {
      get
      {
        return hideXValuesFlag;
      }
      set
      {
        hideXValuesFlag = value;
        RecalcFrameLayout(true);
      }
    }

    /// <summary>
    /// Controls whether the values of the X axis are displayed.
    /// </summary>
    [SfxDescription("DataGrid.XValuesAsHeaders"), Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool XValuesAsHeaders
    {
      get
      {
        return xValuesAsHeadersFlag;
      }
      set
      {
        xValuesAsHeadersFlag = value;
        RecalcFrameLayout(true);
      }
    }

    /// <summary>
    /// Provides a programmatic interface to the highlight attributes.
    /// </summary>
    /// <see cref="HighlightDataGridAttributes"/>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public HighlightDataGridAttributes Highlight
    {
      get
      {
        return this.highlightAttributes;
      }
    }

    /// <summary>
    /// Controls whether the raw data is displayed in the grid.
    /// </summary>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public bool UseRawData
    {
      get
      {
        return this.useRawDataFlag;
      }
      set
      {
        this.useRawDataFlag = value;
        RecalcFrameLayout(true);
      }
    }

    /// <summary>
    /// Controls whether the grid is read only.
    /// </summary>
    /// <seealso cref="DataGrid.UseRawData"/>
    [NotifyParentProperty(true), SfxDescription("DataGrid.ReadOnly"), DefaultValue(true)]
    public bool ReadOnly
    {
      get
      {
        return readOnlyFlag;
      }
      // Only stored; OnMouseDown checks it before opening an editor.
      set
      {
        readOnlyFlag = value;
      }
    }

    /// <summary>
    /// An collection containing the cell attributes.
    /// </summary>
    /// <remarks>
    /// Use the collection instance in this property to set attributes overriding the default parameters of the control.
    /// </remarks>
    [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public CellAttributesCollection Cells
    {
      // Created on first access, with the current ambient.
      get
      {
        if (cellAttributes == null)
          cellAttributes = new CellAttributesCollection (ambient);
        return cellAttributes;
      }
    }

    /// <summary>
    /// Determines whether the <see cref="Font"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeFont()
    {
      // Each ShouldSerialize method tells the designer to save the value only when it is not the
      // ambient's.
      return !fontAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="BackColorData"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeBackColorData()
    {
      return !backColorDataAmbient.IsFromAmbient;
    }	

    /// <summary>
    /// Determines whether the <see cref="TextColorData"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeTextColorData()
    {
      return !textColorDataAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="BackColorDataAlternate"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeBackColorDataAlternate()
    {
      return !backColorDataAlternateAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="TextColorDataAlternate"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeTextColorDataAlternate()
    {
      return !textColorDataAlternateAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="BackColorHeader"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeBackColorHeader()
    {
      return !backColorHeaderAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="TextColorHeader"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeTextColorHeader()
    {
      return !textColorHeaderAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="VerticalGridColor"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeVerticalGridColor()
    {
      return !verticalGridColorAmbient.IsFromAmbient;
    }

    /// <summary>
    /// Determines whether the <see cref="HorizontalGridColor"/> property should be serialized.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeHorizontalGridColor()
    {
      return !horizontalGridColorAmbient.IsFromAmbient;
    }

    #endregion

    #region IDockableBarMouse Members

    /// <summary>
    /// Gives the chart focus, then handles only the left button. A single click starts dragging a
    /// scroll bar that is under the pointer and returns true whether or not one was hit. A
    /// double-click opens an editor only when the grid is not read-only and shows raw data.
    /// </summary>
    bool IDockableBarMouse.OnMouseDown(MouseEventArgs e)
    {
      ambient.SetFocus();

      int x = e.X;
      int y = e.Y;

      if (e.Button != MouseButtons.Left)
        return false;

      int clicks = ChartUtilities.GetClickCount(e);
      if (clicks == 1)
      {
        if (this.horizontalState.scrollBar != null && this.horizontalState.scrollBar.IsHit (x, y))
          this.activeScrollBar = this.horizontalState.scrollBar;
        else if (this.verticalState.scrollBar != null && this.verticalState.scrollBar.IsHit (x, y))
          this.activeScrollBar = this.verticalState.scrollBar;
        else
          return true;

        this.activeScrollBar.BeginTrack (x, y);
        return true;
      }

      if (clicks != 2 || this.readOnlyFlag || !this.usesRawDataRef)
        return false;

      // The out arguments are the highlight index fields, so the hit cell becomes the cell that
      // BeginEdit edits.
      if (!this.HitTestCell (x, y, out this.verticalState.highlightIndex, out this.horizontalState.highlightIndex))
        return false;

      return this.BeginEdit ();
    }

    /// <summary>
    /// Drives a scroll bar drag; otherwise passes the move to highlighting while no editor is open.
    /// </summary>
    bool IDockableBarMouse.OnMouseMove(MouseEventArgs e)
    {
      if (this.activeScrollBar != null)
      {
        this.activeScrollBar.Track (e.X, e.Y);
        return false;
      }

      if (this.verticalState.highlightIndex == -1)
        this.highlightAttributes.OnMouseMove (e, (IHighlightSource)this);

      return false;
    }

    /// <summary>
    /// Ends any scroll bar drag, then lets highlighting see the release while no editor is open.
    /// </summary>
    bool IDockableBarMouse.OnMouseUp(MouseEventArgs e)
    {
      if (e.Button != MouseButtons.Left)
        return false;

      if (this.activeScrollBar != null)
      {
        this.activeScrollBar.EndTrack ();
        this.activeScrollBar = null;
      }

      if (this.verticalState.highlightIndex == -1)
        this.highlightAttributes.OnMouseUp (e, (IHighlightSource)this);

      return false;
    }

    void IDockableBarMouse.OnMouseLeave()
    {
      // The leave notice goes to highlighting only while no scroll bar is being dragged.
      if (this.activeScrollBar != null)
        return;

      if (this.verticalState.highlightIndex == -1)
        this.highlightAttributes.OnMouseLeave ((IHighlightSource)this);
    }

    /// <summary>
    /// Enter and hover go to highlighting only while no cell is being edited.
    /// </summary>
    void IDockableBarMouse.OnMouseEnter() 
    {
      if (this.verticalState.highlightIndex == -1)
        ((HighlightLegendAttributes)highlightAttributes).OnMouseEnter((IHighlightSource)this);
    }

    void IDockableBarMouse.OnMouseHover() 
    {
      if (this.verticalState.highlightIndex == -1)
        highlightAttributes.OnMouseHover((IHighlightSource)this);
    }

    /// <summary>
    /// Ends a drag that was cancelled before mouse up.
    /// </summary>
    void IDockableBarMouse.OnCancel()
    {
      if (activeScrollBar != null)
      {
        this.activeScrollBar.EndTrack();
        activeScrollBar = null;
      }
    }

    #endregion

    /// <summary>
    /// Reacts to dock-bar events; every branch returns 0.
    /// </summary>
    protected override int OnBarEvent(BarEvent barEvent, object param)
    {
      switch (barEvent)
      {
        case BarEvent.Init:
          OnInitialized();
          break;
        case BarEvent.ChangeClient:
          // The parameter is a bool, and true requests a new layout.
          if ((bool) param)
            needsRefresh = true;
          break;
        case BarEvent.SizeChanged:
          needsRefresh = true;
          // The parameter is an int; any non-zero value repaints at once.
          if ((int) param != 0)
            Repaint();
          break;
        case BarEvent.PrepareGraphics:
          if (ambient != null)
            ambient.PrepareGraphics(param as IGraphicsEx);
          break;
				case BarEvent.BestSize:
          {
            // Works out the preferred size: bars docked at the top or bottom are limited in
            // height, and side-docked bars in width, to maxSizePercent of the total (400 px at 25%
            // gives 100 px). A layout is run in that rectangle and the content size reported.
            BarBestSize bispLok = (BarBestSize)param;
            bool limitHeight = ChartUtilities.IsHorizontal(bispLok.nDockPos);
            bool limitWidth = ChartUtilities.IsVertical(bispLok.nDockPos);

            int w = bispLok.rTotal.Width;
            int h = bispLok.rTotal.Height;

            if (maxSizePercent != 0)
            {
              w = w * maxSizePercent / 100;
              h = h * maxSizePercent / 100;
            }

            Rectangle r;
            if (limitHeight)
              r = new Rectangle(0, 0, bispLok.sizeAvail.Width, h);
            else if (limitWidth)
              r = new Rectangle(0, 0, w, bispLok.sizeAvail.Height);
            else
              r = new Rectangle(0, 0, bispLok.sizeAvail.Width, bispLok.sizeAvail.Height);

            UpdateLayout(bispLok.gx, ref r, bispLok.printing);
            bispLok.size = GetContentSize();

            // Adds the 8-pixel strip for each scroll bar the measured layout needs.
            if (CanScrollHorizontal())
              bispLok.size.Height += 8;
            if (CanScrollVertical())
              bispLok.size.Width += 8;

            // The measuring layout used a trial rectangle, so the next paint lays out again with
            // the real one.
            needsRefresh = true;
          }
					break;
        case BarEvent.VisibleChanged:
          if (highlightAttributes != null)
            highlightAttributes.SetVisible((bool) param);
          RequestRepaint(RepaintFlags.Layout);
          break;
      }

      return 0;
    }

    /// <summary>
    /// Lays out if needed and reports the content size plus 8 pixels for each needed scroll bar,
    /// with the configured content layout.
    /// </summary>
    protected override Size GetCompactDisplaySizeAndLayout(IGraphicsEx gx, Rectangle r, out ContentLayout layout)
    {
      if (needsRefresh)
        this.UpdateLayout(gx, ref r, false);

      Size sz = this.GetContentSize();

      if (CanScrollVertical())
        sz.Width += 8;
      if (CanScrollHorizontal())
        sz.Height += 8;

      layout = this.contentLayout;
      return sz;
    }

    /// <summary>
    /// A MarkPainter is built for each paint and released at the end; layout runs first when
    /// needed, using the client rectangle and the paint's main rectangle.
    /// </summary>
    protected override bool PaintClient(PaintBar paint, ref PaintInfo paintInfo)
    {
      bool printing = (paint & (PaintBar.Print | PaintBar.Export)) != 0;
      MarkPainter p = new MarkPainter(this.ambient as Chart, paintInfo.gx);

      p.PrepareSeriesPass(false);

      if (needsRefresh)
        this.UpdateLayoutCore(paintInfo.gx, ref paintInfo.rClient, printing, ref paintInfo.rMain);

      this.PaintBody (p, paintInfo.rClient, printing);
      p.ReleaseResources();

      return true;
    }

    /// <summary>
    /// Natural size of the visible table: row-header width plus the measured column width per
    /// visible column, plus one pixel for the last line. CellSize 60, width 50 and 4 columns give
    /// 261; 4 rows of 20 with a header give 100, plus 1.
    /// </summary>
    private Size GetContentSize()
    {
      int width = verticalState.CellSize + baseColumnWidth * horizontalState.VisibleCount + 1;
      int height;
      if (showHeader)
        height = rowHeight * (verticalState.VisibleCount + 1);
      else
        height = rowHeight * verticalState.VisibleCount;
      return new Size(width, height + 1);
    }

    /// <summary>
    /// Records the series and point under the pointer as context data and returns the grid itself
    /// as the hit element.
    /// </summary>
    IHitTestElement IHitTest.HitTest(int x, int y)
    {
      int row, column;
      this.HitTestCell(x, y, out row, out column);
      int series, point;
      this.GetVisibleRange(row, column, out series, out point);
      this.selectedPoint = new SeriesPointIndex(series, point);
      return this;
    }

    /// <summary>
    /// Background is reported only until the first HitTest assigns selectedPoint.
    /// </summary>
    HitType IHitTestElement.HitType
    {
      get
      {
        if (this.selectedPoint == null)
          return HitType.Background;
        return HitType.DataGrid;
      }
    }

    object IHitTestElement.ContextData
    {
      get
      {
        return this.selectedPoint;
      }
    }

    /// <summary>
    /// Checks the dock command that matches the current Dock before the menu is shown; 99 is
    /// returned unchanged.
    /// </summary>
    int IUIObject.GetCommandMenu()
    {
      CommandId id = (CommandId)(DockCommandBase + (int)Dock);
      ICommand command = ambient.GetCommand(id);
      command.Checked = true;
      return 99;
    }

    /// <summary>
    /// The Font command opens a font chooser; the ToolLeft command docks the grid at the area
    /// passed in nID2.
    /// </summary>
    void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool handled)
    {
      CommandId id = (CommandId)e.nID;
      if (id == CommandId.Font)
        Font = ChartUtilities.ChooseFont(Font, ref handled);
      else if (id == CommandId.ToolLeft)
        Dock = (DockArea)e.nID2;
    }

    string IUIObject.GetString(UIString s)
    {
      if (s == UIString.Id)
        return GetId();
      return null;
    }

    object IUIObject.GetValue(UIValue v)
    {
      return null;
    }

    bool IUIObject.MouseTrack(int x, int y)
    {
      return false;
    }

    /// <summary>
    /// Draws in a fixed order so later layers cover earlier ones: background, row bands and lines,
    /// column bands and lines, row headers, column headers, then cells. Antialiasing is turned off
    /// for sharp one-pixel lines and restored afterwards.
    /// </summary>
    private void PaintBody(MarkPainter sc, Rectangle body, bool printing)
    {
      this.SetContentBounds(body);
      IGraphicsEx gx = sc.m_gx;
      sc.m_flags |= PaintMarkFlags.NoHighlightAttr;
      this.PaintBackground (sc);

      CellPainter a = new CellPainter (this, sc, gx);

      var s = gx.Smooth;

      gx.Smooth = s & ~(SmoothFlags.Antialiasing | SmoothFlags.TextAntialiasing);

      PaintInterlacedRows (sc.m_gx, ref a);
      PaintInterlacedColumns (sc.m_gx, ref a);
      PaintRowHeaders (sc, ref a);
      if (showHeader)
        PaintColumnHeaders (sc, ref a);
      PaintCells (ref a);

      gx.Smooth = s;

      a.Release ();

      // Printing does not draw scroll bars, and it forces a new layout for the next screen paint.
      if (printing)
        needsRefresh = true;
      else
        PaintScrollBars (gx);
    }  
    
    /// <summary>
    /// In monochrome style only a black line across the grid top is drawn; otherwise the header
    /// band and the data area are filled.
    /// </summary>
    void PaintBackground(MarkPainter mp)
    {
      if (mp.IsStyle (ChartStyles.Monochrome))
      {
        mp.m_gx.DrawLine(Pens.Black, contentRect.X, gridRect.Y, contentRect.Right, gridRect.Y);
        return;
      }

      if (showHeader)
      {
        using (Brush br = new SolidBrush(BackColorHeader))
        {
          Rectangle rHeader = new Rectangle(contentRect.X, gridRect.Y, contentRect.Width, rowHeight);

          mp.m_gx.FillRectangle(br, rHeader);
        }
      }

      // The data fill starts at the grid's left edge and covers the row-header column as well as
      // the cells.
      using (Brush br = new SolidBrush(BackColorData))
        mp.m_gx.FillRectangle(br, gridRect.X, contentRect.Y, contentRect.Width + verticalState.CellSize, contentRect.Height);
    }

    /// <summary>
    /// Draws one horizontal line per visible row and fills alternate rows when interlaced
    /// horizontally. Row boundaries come from MulDiv, so a content height of 100 over 3 rows puts
    /// them at 33, 66 and 100.
    /// </summary>
    private void PaintInterlacedRows(IGraphicsEx gx, ref CellPainter a)
    {
      Brush lineBrush = new SolidBrush(a.Monochrome ? Color.Black : HorizontalGridColor);
      Brush altBrush = null;
      if (interlaced == Interlaced.Horizontal)
        altBrush = new SolidBrush(a.Monochrome ? Color.LightGray : BackColorDataAlternate);

      // The line runs from the grid's left edge, across the row-header column, to the right edge
      // of the content.
      Rectangle rcline = new Rectangle(gridRect.X, 0, contentRect.Width + (contentRect.X - gridRect.X), 1);
      Rectangle rlineLok = new Rectangle(gridRect.X, contentRect.Y, verticalState.CellSize, rowHeight);

      if (showHeader)
        gx.FillRectangle(lineBrush, contentRect.X, gridRect.Y, contentRect.Width, 1);

      int rown = 0;
      while (rown < verticalState.VisibleCount)
      {
        rlineLok.Height = contentRect.Y + ChartUtilities.MulDiv(contentRect.Height, rown + 1, verticalState.VisibleCount) - rlineLok.Y;
        rcline.Y = rlineLok.Y;

        // Parity uses the absolute row (on screen plus scroll offset), so stripes stay with their
        // rows while scrolling.
        bool isAltColor = interlaced == Interlaced.Horizontal && (rown + verticalState.ScrollOffset) % 2 == 1;
        if (isAltColor)
          gx.FillRectangle(altBrush, rcline.X + 1, rcline.Y + 1, rcline.Width - 1, rowHeight);

        gx.FillRectangle(lineBrush, rcline);
        rlineLok.Y = rlineLok.Bottom;
        rown++;
      }

      // Closes the table with a line under the last row.
      rcline.Y = contentRect.Bottom;
      gx.FillRectangle(lineBrush, rcline);
      lineBrush.Dispose();
      if (altBrush != null)
        altBrush.Dispose();
    }

    /// <summary>
    /// Draws the left border, one vertical line per visible column and, when interlaced vertically,
    /// alternate column fills; column edges use MulDiv the same way as rows.
    /// </summary>
    private void PaintInterlacedColumns(IGraphicsEx gx, ref CellPainter a)
    {
      Brush lineBrush = new SolidBrush(a.Monochrome ? Color.Black : VerticalGridColor);
      Brush altBrush = null;
      if (interlaced == Interlaced.Vertical)
        altBrush = new SolidBrush(a.Monochrome ? Color.LightGray : BackColorDataAlternate);

      Rectangle rcol = new Rectangle(gridRect.X, contentRect.Y, 1, contentRect.Height + 1);
      gx.FillRectangle(lineBrush, rcol);

      // Column lines run from the grid top, through the header row, to the bottom of the content.
      rcol.Y = gridRect.Y;
      rcol.Height = contentRect.Height + (contentRect.Y - gridRect.Y);

      Rectangle rectLok = new Rectangle(contentRect.X, gridRect.Y, columnWidth, rowHeight);
      int n = 0;
      while (n < horizontalState.VisibleCount)
      {
        rectLok.Width = contentRect.X + ChartUtilities.MulDiv(contentRect.Width, n + 1, horizontalState.VisibleCount) - rectLok.X;
        rcol.X = rectLok.X;

        if (interlaced == Interlaced.Vertical && (n + horizontalState.ScrollOffset) % 2 == 1)
          gx.FillRectangle(altBrush, rcol.X + 1, contentRect.Y + 1, columnWidth, contentRect.Height - 1);

        gx.FillRectangle(lineBrush, rcol);
        rectLok.X = rectLok.Right;
        n++;
      }

      // When the window reaches past the last column, the right edge of the last drawn column also
      // gets a line.
      if (horizontalState.ScrollOffset + horizontalState.VisibleCount > horizontalState.TotalCount)
      {
        rcol.X = rectLok.X;
        gx.FillRectangle(lineBrush, rcol);
      }

      // The right border is one pixel taller so it meets the bottom line.
      rcol.X = contentRect.Right;
      rcol.Height += 1;
      gx.FillRectangle(lineBrush, rcol);
      lineBrush.Dispose();
      if (altBrush != null)
        altBrush.Dispose();
    }

    /// <summary>
    /// Paints the labels of the visible rows into the row-header column. The painter's current
    /// series or point is moved forward to the first visible one so markers and colors match. With
    /// paired rows only even rows carry a label, and the actual offset is halved, rounding up.
    /// </summary>
    private void PaintRowHeaders(MarkPainter sc, ref CellPainter a)
    {
      bool doubled = hasSeriesLabels && !isVertical;
      int last = Math.Min(verticalState.ScrollOffset + verticalState.VisibleCount, verticalState.TotalCount);
      int offset = this.GetColumnOffset(verticalState.ScrollOffset, true);
      if (doubled)
        offset = (offset + 1) / 2;

      bool ignored = false;
      verticalState.labels.BeforeLoop(sc, false, false, ref ignored);
      bool drawLine = verticalState.labels.DrawLine(sc);

      // Right-to-left charts align row labels to the far side.
      StringAlignment alignment = ambient.RightToLeft ? StringAlignment.Far : StringAlignment.Near;
      Color c = interlaced == Interlaced.Horizontal ? TextColorDataAlternate : Color.Empty;
      a.BeginGroup(isVertical ? HighlightType.Point : HighlightType.Series, TextColorData, c, alignment);

      if (isVertical)
        sc.m_currentPoint += sc.m_pointSign * offset;
      else
        sc.m_currentSeries += sc.m_seriesSign * offset;

      int n = verticalState.ScrollOffset;
      Rectangle vp = new Rectangle(gridRect.X, contentRect.Y, verticalState.CellSize, rowHeight);
      while (n < last)
      {
        // Each header cell's height comes from the same MulDiv split as the row lines, so text
        // stays inside its band.
        vp.Height = contentRect.Y + ChartUtilities.MulDiv(contentRect.Height, n - verticalState.ScrollOffset + 1, verticalState.VisibleCount) - vp.Y;

        if (!doubled || (n & 1) == 0)
        {
          string label, text;
          ILegendBoxItem item;
          int index;
          // Stops early when the label source runs out; hidden series are included when
          // ShowHiddenSeries is set or the rows hold points.
          if (!verticalState.labels.NextItem(sc, showHiddenSeries || isVertical, out label, out text, out item, out index))
            break;

          // Vertical mode puts points on the rows, and the point label is used when a label extent
          // was measured.
          string caption = hasLabelExtent && isVertical ? label : text;
          bool b2 = interlaced == Interlaced.Horizontal && n % 2 == 1;
          a.PaintText(true, index, index, n, -1, ref vp, caption, ref verticalState, b2, drawLine);
        }

        n++;
        vp.Y = vp.Bottom;
      }

      verticalState.labels.AfterLoop(sc);
    }

    /// <summary>
    /// Paints the visible column headers, centered, moving the painter's series or point counter
    /// forward to the first visible column; with paired columns in vertical mode only even columns
    /// get a label.
    /// </summary>
    private void PaintColumnHeaders(MarkPainter sc, ref CellPainter a)
    {
      bool doubled = hasSeriesLabels && isVertical;
      int last = Math.Min(horizontalState.ScrollOffset + horizontalState.VisibleCount, horizontalState.TotalCount);
      int offset = this.GetColumnOffset(horizontalState.ScrollOffset, false);
      if (doubled)
        offset = (offset + 1) / 2;

      bool ignored = false;
      horizontalState.labels.BeforeLoop(sc, false, false, ref ignored);
      bool drawLine = horizontalState.labels.DrawLine(sc);
      int n = horizontalState.ScrollOffset;

      a.BeginGroup(isVertical ? HighlightType.Series : HighlightType.Point, TextColorHeader, Color.Empty, StringAlignment.Center);

      if (isVertical)
        sc.m_currentSeries += sc.m_seriesSign * offset;
      else
        sc.m_currentPoint += sc.m_pointSign * offset;

      Rectangle vp = new Rectangle(contentRect.X, gridRect.Y, columnWidth, rowHeight);
      while (n < last)
      {
        vp.Width = contentRect.X + ChartUtilities.MulDiv(contentRect.Width, n - horizontalState.ScrollOffset + 1, horizontalState.VisibleCount) - vp.X;

        if (!doubled || (n & 1) == 0)
        {
          string label, text;
          ILegendBoxItem item;
          int index;
          // Hidden items are passed over unless ShowHiddenSeries is set or the columns hold
          // points.
          if (!horizontalState.labels.NextItem(sc, showHiddenSeries || !isVertical, out label, out text, out item, out index))
            break;

          string caption = hasLabelExtent && !isVertical ? label : text;
          a.PaintText(true, index, index, -1, n, ref vp, caption, ref horizontalState, false, drawLine);
        }

        n++;
        vp.X = vp.Right;
      }

      // The loop ends with the column-header labels.
      horizontalState.labels.AfterLoop(sc);
    }

    /// <summary>
    /// Paints the visible value cells. seriesIndex and pointIndex begin at the actual indices of
    /// the first visible row and column and skip hidden series, so ResolveCellValue is called with
    /// raw=false. Rows or columns outside gridRect are skipped.
    /// </summary>
    private void PaintCells(ref CellPainter a)
    {
      int width = contentRect.Width;
      int height = contentRect.Height;
      int lastColumn = Math.Min(horizontalState.ScrollOffset + horizontalState.VisibleCount, horizontalState.TotalCount);
      int firstPoint = this.GetColumnOffset(horizontalState.ScrollOffset, false);
      int lastRow = Math.Min(verticalState.ScrollOffset + verticalState.VisibleCount, verticalState.TotalCount);
      int firstSeries = this.GetColumnOffset(verticalState.ScrollOffset, true);

      Color c = interlaced != Interlaced.None ? TextColorDataAlternate : Color.Empty;
      a.BeginGroup(HighlightType.SeriesPoint, TextColorData, c, StringAlignment.Far);

      int seriesIndex = firstSeries;
      Rectangle vp = contentRect;
      int row = verticalState.ScrollOffset;
      while (row < lastRow)
      {
        vp.Height = contentRect.Y + ChartUtilities.MulDiv(height, row - verticalState.ScrollOffset + 1, verticalState.VisibleCount) - vp.Y;

        if (vp.Bottom >= gridRect.Y)
        {
          // Once a row starts below the grid, the rest cannot be seen and painting ends.
          if (vp.Y > gridRect.Bottom)
            return;

          // In horizontal mode rows are series; hidden ones are skipped, dividing by the step so
          // both rows of a pair map to the same series.
          if (!isVertical && HasHiddenSeries)
          {
            int step = hasSeriesLabels ? 2 : 1;
            while (!this.IsSeriesShown(seriesIndex / step))
              seriesIndex += step;
          }

          int pointIndex = firstPoint;
          vp.X = contentRect.X;
          int column = horizontalState.ScrollOffset;
          while (column < lastColumn)
          {
            vp.Width = contentRect.X + ChartUtilities.MulDiv(width, column - horizontalState.ScrollOffset + 1, horizontalState.VisibleCount) - vp.X;

            if (vp.Right >= gridRect.X)
            {
              if (vp.X > gridRect.Right)
                break;

              // In vertical mode the columns are series, so hidden ones are skipped along the
              // column index instead.
              if (isVertical && HasHiddenSeries)
              {
                int step = hasSeriesLabels ? 2 : 1;
                while (!this.IsSeriesShown(pointIndex / step))
                  pointIndex += step;
              }

              Axis axis;
              int series, point;
              double value = this.ResolveCellValue(seriesIndex, pointIndex, out axis, out series, out point, false);

              string text;
              if (DataValues.IsHiddenValue(value))
                text = null;
              else
                text = axis.GetActiveFormat().FormatNumber(value / axis.ScaleUnit);

              // Horizontal interlacing picks the alternate color by row parity, vertical
              // interlacing by column parity.
              bool b2;
              if (interlaced == Interlaced.Horizontal && row % 2 != 0)
                b2 = true;
              else if (interlaced == Interlaced.Vertical)
                b2 = column % 2 != 0;
              else
                b2 = false;

              a.PaintText(false, series, point, row, column, ref vp, text, ref horizontalState, b2, false);
            }

            column++;
            pointIndex++;
            vp.X = vp.Right;
          }
        }

        row++;
        seriesIndex++;
        vp.Y = vp.Bottom;
      }
    }

    /// <summary>
    /// True only when hidden series are left out and the chart's series count differs from its
    /// visible count; index mapping then has to skip hidden series.
    /// </summary>
    private bool HasHiddenSeries
    {
      get
      {
        if (!this.showHiddenSeries)
          return ambient.ScaleInfo.m_seriesCount != ambient.ScaleInfo.m_visibleSeriesCount;
        return false;
      }
    }

    /// <summary>
    /// Maps a visible index on the series side to an actual index, keeping the row pairing; indices
    /// on the point side come back unchanged. With step 1 and series 1 hidden, visible index 2
    /// becomes 3; with step 2 and the same hiding, visible row 3 becomes 5, the Y row of series 2.
    /// </summary>
    private int GetColumnOffset(int index, bool series)
    {
      if (series == isVertical)
        return index;

      if (!HasHiddenSeries)
        return index;

      int step = hasSeriesLabels ? 2 : 1;
      int visible = 0;
      int actual = -1;
      while (visible <= index)
      {
        actual++;
        if (this.IsSeriesShown(actual))
          visible += step;
      }

      return actual * step + index % step;
    }

    /// <summary>
    /// Drops the scroll bar objects that are no longer needed, so mouse hit tests ignore them; the
    /// grid is the current object while the bars paint.
    /// </summary>
    private void PaintScrollBars(IGraphicsEx gxLok)
    {
      gxLok.CurrentObject = this;

      if (CanScrollHorizontal())
        PaintHorizontalScrollBar(gxLok);
      else
        horizontalState.scrollBar = null;

      if (CanScrollVertical())
        PaintVerticalScrollBar(gxLok);
      else
        verticalState.scrollBar = null;

      gxLok.CurrentObject = null;
    }

    /// <summary>
    /// Scrolling is needed when fewer columns are visible than exist, unless columns follow the
    /// chart's point spacing in horizontal mode, where the chart drives the offset.
    /// </summary>
    private bool CanScrollHorizontal()
    {
      if (horizontalState.VisibleCount >= horizontalState.TotalCount)
        return false;
      if (isVertical)
        return true;
      return !useChartSize;
    }

    /// <summary>
    /// Same rule for rows: in vertical mode the rows hold points, so chart-aligned sizing
    /// suppresses this scroll bar instead.
    /// </summary>
    private bool CanScrollVertical()
    {
      if (verticalState.VisibleCount >= verticalState.TotalCount)
        return false;
      if (!isVertical)
        return true;
      return !useChartSize;
    }

    /// <summary>
    /// The horizontal bar is an 8-pixel strip under the content; the vertical one is an 8-pixel
    /// strip to its right.
    /// </summary>
    private void PaintHorizontalScrollBar(IGraphicsEx gx)
    {
      Rectangle r = new Rectangle(contentRect.X, contentRect.Bottom, contentRect.Width, 8);
      horizontalState.scrollBar.Paint(gx, BackColorData, HorizontalGridColor, ref r);
    }

    private void PaintVerticalScrollBar(IGraphicsEx gx)
    {
      Rectangle r = new Rectangle(contentRect.Right, contentRect.Y, 8, contentRect.Height);
      verticalState.scrollBar.Paint(gx, BackColorData, VerticalGridColor, ref r);
    }

    /// <summary>
    /// Applies per-cell attributes: defaults are a 1-pixel border in the horizontal grid color.
    /// Returns false when there are no attributes or none apply; otherwise it fills and outlines
    /// the cell and changes the text color or font through the ref parameters.
    /// </summary>
    private bool ApplyCellStyle(IGraphicsEx gx, int row, int column, Rectangle bounds, ref Font font, ref Color textColor)
    {
      CellAttributes attributes = new CellAttributes();
      attributes.BorderWidth = 1;
      attributes.BorderColor = HorizontalGridColor;

      if (cellAttributes == null)
        return false;

      if (!cellAttributes.ApplyTo(attributes, row, column))
        return false;

      Pen pen = null;
      Brush brush = null;

      if (attributes.BorderColor != Color.Empty || attributes.BorderWidth != 1)
        pen = new Pen(attributes.BorderColor, (float)attributes.BorderWidth);

      if (attributes.BackColor != Color.Empty)
        brush = new SolidBrush(attributes.BackColor);

      FillAndOutline(gx, bounds, brush, pen);

      if (brush != null)
        brush.Dispose();
      if (pen != null)
        pen.Dispose();

      if (attributes.TextColor != Color.Empty)
        textColor = attributes.TextColor;

      // A non-regular style gives a new Font, handed back to the caller through the ref parameter.
      if (attributes.FontStyle != FontStyle.Regular)
        font = new Font(font, attributes.FontStyle);

      return true;
    }

    /// <summary>
    /// Takes the font, text color, fill and outline straight from a prepared style.
    /// </summary>
    private static void DrawStyledCell(IGraphicsEx gx, Rectangle bounds, ref Font font, ref Color textColor, CellStyle style)
    {
      font = style.font;
      textColor = style.textColor;
      FillAndOutline(gx, bounds, style.fill, style.outline);
    }

    /// <summary>
    /// The fill is moved in by one pixel at the top and left so the grid line stays visible; the
    /// outline uses the original bounds.
    /// </summary>
    private static void FillAndOutline(IGraphicsEx gx, Rectangle bounds, Brush brush, Pen pen)
    {
      Rectangle outline = bounds;
      bounds.X += 1;
      bounds.Y += 1;
      bounds.Height -= 1;
      bounds.Width -= 1;

      if (brush != null)
        gx.FillRectangle(brush, bounds);

      if (pen != null)
        gx.DrawRectangle(pen, outline);
    }

    /// <summary>
    /// Marker size is a third of the row height: a height of 21 gives size 7, centered 14 pixels
    /// plus the indent right of the cell's left edge.
    /// </summary>
    private void DrawMarker(MarkPainter sc, Rectangle vp, int indent, bool flag)
    {
      int uHeight = rowHeight / 3;
      sc.m_attributesThis.markerSize = (short)uHeight;
      sc.DrawSeriesMarker(vp.Left + indent + (rowHeight + uHeight) / 2, (vp.Top + vp.Bottom) / 2, uHeight, 0, flag);
    }

    /// <summary>
    /// Value-only form of ResolveCellValue.
    /// </summary>
    private double GetCellValue(int series, int point, out Axis axis, bool raw)
    {
      int s, p;
      return this.ResolveCellValue(series, point, out axis, out s, out p, raw);
    }

    /// <summary>
    /// Finds the value behind a row and column. raw=true maps visible indices to actual ones first;
    /// vertical mode swaps them into series and point. With paired rows, even rows read X and odd
    /// rows Y: row 5 in horizontal mode is the Y value of series 2.
    /// </summary>
    private double ResolveCellValue(int row, int column, out Axis axis, out int series, out int point, bool raw)
    {
      if (raw)
      {
        row = GetColumnOffset(row, true);
        column = GetColumnOffset(column, false);
      }

      series = row;
      point = column;

      if (isVertical)
        ChartUtilities.Swap(ref series, ref point);

      bool xyOrder = false;
      if (hasSeriesLabels)
      {
        xyOrder = (series & 0x1) == 0;
        series = series / 2;
      }

      AxisX axisX;
      AxisY axisY;
      // Each series has its own axes, which give the number format and the ScaleUnit for the cell.
      ambient.GetSeriesAxes(series, out axisX, out axisY);

      if (hasSeriesLabels && xyOrder)
      {
        axis = axisX;
        return dataEx.X[series, point];
      }

      axis = axisY;
      return dataEx.Y[series, point];
    }

    /// <summary>
    /// Layout without a main chart rectangle, used for size queries.
    /// </summary>
    private void UpdateLayout(IGraphicsEx gx, ref Rectangle rcControl, bool printing)
    {
      Rectangle main = Rectangle.Empty;
      this.UpdateLayoutCore(gx, ref rcControl, printing, ref main);
    }

    /// <summary>
    /// Runs the full layout in order: scale info, data choice, measurement with series on the rows,
    /// swap for vertical mode, header measurement on the swapped states, chart alignment, then
    /// scrolling. Without a graphics object it creates a temporary one and disposes it before the
    /// scroll layout.
    /// </summary>
    private void UpdateLayoutCore(IGraphicsEx gx, ref Rectangle rcControl, bool printing, ref Rectangle main)
    {
      if (ambient == null)
        return;

      ambient.UpdateScaleInfo(gx, printing, main);
      ScaleInfoBase si = ambient.ScaleInfo;

      // UseRawData picks the raw data; usesRawDataRef records which one was taken, for the edit
      // check.
      dataEx = useRawDataFlag ? (IDataEx)si.m_dataRaw : (IDataEx)si.m_data;
      usesRawDataRef = (object)dataEx == (object)si.m_dataRaw;
      needsRefresh = false;
      Font font = Font;
      bool disposeGraphics = false;

      if (gx == null)
      {
        gx = CreateGraphics();
        disposeGraphics = true;
      }

      isVertical = IsVertical;

      // Shared X values become column headers when XValuesAsHeaders is set; otherwise visible X
      // values get their own row beside each series.
      bool showXValues = dataEx.X.HasData && !hideXValuesFlag;
      sharedXValues = this.xValuesAsHeadersFlag && showXValues && dataEx.X.Shared;
      hasSeriesLabels = showXValues && !sharedXValues;

      int seriesCount;
      if (showHiddenSeries)
        seriesCount = dataEx.Series;
      else
        seriesCount = si.m_visibleSeriesCount;

      int pointCount = dataEx.Points;
      verticalState.TotalCount = seriesCount;

      // Paired rows double the row count.
      if (hasSeriesLabels)
        verticalState.TotalCount *= 2;

      horizontalState.TotalCount = pointCount;
      MeasureColumns(gx, font, si, seriesCount);
      verticalState.labels = GetDataSource(true);
      horizontalState.labels = GetDataSource(false);

      // Everything so far was measured with series on the rows; vertical mode swaps the totals,
      // padding and labels before the header sizes are measured.
      if (isVertical)
        this.SwapAxisStates();

      MeasureHeaders(gx, si, font);
      ApplyScaleInfo(si);

      if (disposeGraphics)
        ((IDisposable)gx).Dispose();

      ApplyScrollLayout(si, ref rcControl);
    }

    /// <summary>
    /// Sizes the cells from the widest Y-axis label (and X-axis label for paired rows) over the
    /// shown series. Width is that maximum plus two borders plus one; height is the font height
    /// plus two paddings plus one, so 13 plus 2*2 plus 1 gives 18. Marker padding goes to the point
    /// side for one-series or each-bar galleries, else to the series side.
    /// </summary>
    private void MeasureColumns(IGraphicsEx gx, Font font, ScaleInfoBase si, int seriesCount)
    {
      Size maxCharSize = new Size (0, 0);
      int series = 0;

      for (int shown = 0; shown < seriesCount; shown++)
      {
        while (!this.IsSeriesShown(series))
          series++;

        AxisX axisX;
        AxisY axisY;
        ambient.GetSeriesAxes(series, out axisX, out axisY);
        ChartUtilities.EnlargeToFit(axisY.MeasureLabels(gx, font, true), ref maxCharSize);

        if (hasSeriesLabels)
          ChartUtilities.EnlargeToFit(axisX.MeasureLabels(gx, font, true), ref maxCharSize);

        series++;
      }

      int innerIndent = si.LogicalToPhysical(BorderPadding);
      int indent = si.LogicalToPhysical(BorderWidth);
      int fontHeight = (int)gx.GetFontHeight(font);

      this.columnWidth = maxCharSize.Width + indent * 2 + 1;
      this.rowHeight = fontHeight + innerIndent * 2 + 1;

      if (!this.showMarkers)
      {
        verticalState.padding = horizontalState.padding = 0;
        return;
      }

      bool markerPerPoint = (si.m_dwTypeProp & GalleryProp.OneSeries) != 0 || si.IsFlag(AttributesFlags.EachBar);
      // With rowHeight 18 and indent 1, the marker space is 18 + 1 + 6 = 25 pixels.
      int markerSpace = rowHeight + indent + rowHeight / 3;

      verticalState.padding = !markerPerPoint ? markerSpace : 0;
      horizontalState.padding = markerPerPoint ? markerSpace : 0;
    }

    /// <summary>
    /// Measures the column header text, preferring the label extent, and the row header text; each
    /// gets its marker padding plus four borders. Columns are widened to the header width only when
    /// the header row is shown.
    /// </summary>
    private void MeasureHeaders(IGraphicsEx gx, ScaleInfoBase si, Font font)
    {
      int indent = si.LogicalToPhysical(BorderWidth);
      bool hasPattern;
      Size labelExtent;

      Size textWidth = horizontalState.labels.GetTextExtent(gx, font, out hasPattern, out labelExtent);
      hasLabelExtent = !labelExtent.IsEmpty;
      if (hasLabelExtent)
        textWidth = labelExtent;

      int width = textWidth.Width;
      textWidth = verticalState.labels.GetTextExtent(gx, font, out hasPattern, out labelExtent);
      verticalState.CellSize = textWidth.Width;
      width += horizontalState.padding + indent * 4;
      verticalState.CellSize += verticalState.padding + indent * 4;

      if (showHeader)
        this.columnWidth = Math.Max(width, this.columnWidth);
    }

    /// <summary>
    /// Decides whether the columns line up with the chart's points. That needs processed data,
    /// Spread layout, an axis gallery without X data, horizontal grid and chart, a row header that
    /// fits left of the plot, and point spacing at least the measured column width. The row header
    /// then fills that margin, and the columns use the chart's spacing and remainder.
    /// </summary>
    private void ApplyScaleInfo(ScaleInfoBase si)
    {
      this.baseColumnWidth = this.columnWidth;
      this.sizeRemainder = 0;

      if ((object)dataEx != (object)si.m_data)
        this.useChartSize = false;
      else if (this.contentLayout != ContentLayout.Spread || (si.m_dwTypeProp & GalleryProp.Axis) == 0 || si.m_bUseXData)
        this.useChartSize = false;
      else if (this.isVertical || si.m_bHorizontal)
        this.useChartSize = false;
      else
        this.useChartSize = verticalState.CellSize <= si.m_rcChart.left - si.m_rcControl.left;

      if (!this.useChartSize)
        return;

      if (si.m_xyDist < this.columnWidth)
      {
        this.useChartSize = false;
        return;
      }

      this.sizeRemainder = si.m_nRemainder;
      this.verticalState.CellSize = si.m_rcChart.left - si.m_rcControl.left + 1;
      this.columnWidth = si.m_xyDist;
    }

    /// <summary>
    /// Works out how many columns and rows fit. The overflow in whole cells is subtracted from the
    /// totals, and offsets are clamped to it. If scroll bars are then needed, the area shrinks by 8
    /// pixels each and the fit runs once more. 10 columns of 50 plus a 60 header in 400 pixels
    /// overflow by 3.2, giving 4 hidden and 6 visible.
    /// </summary>
    private void ApplyScrollLayout(ScaleInfoBase si, ref Rectangle r)
    {
      bool upTi = false;
      int w = r.Width;
      int h = r.Height;

      while (true)
      {
        int rowCount = showHeader ? verticalState.TotalCount + 1 : verticalState.TotalCount;

        double hCols = ((double) (horizontalState.TotalCount * columnWidth + verticalState.CellSize) - w) / columnWidth;
        double vRows = ((double) (rowCount * rowHeight) - h) / rowHeight;

        hCols = Math.Max(hCols, 0d);
        vRows = Math.Max(vRows, 0d);

        int ol1 = (int)Math.Ceiling(hCols);

        horizontalState.ScrollOffset = Math.Min(ol1, horizontalState.ScrollOffset);
        horizontalState.VisibleCount = horizontalState.TotalCount - ol1;

        int ol2 = (int)Math.Ceiling(vRows);

        verticalState.ScrollOffset = Math.Min(ol2, verticalState.ScrollOffset);
        verticalState.VisibleCount = verticalState.TotalCount - ol2;

        // With chart-aligned columns, the visible count and offset along the point axis come from
        // the chart, in a single pass.
        if (useChartSize)
        {
          if (isVertical)
          {
            verticalState.VisibleCount = si.m_nNumMark;
            verticalState.ScrollOffset = si.m_nScrollPos;
          }
          else
          {
            horizontalState.VisibleCount = si.m_nNumMark;
            horizontalState.ScrollOffset = si.m_nScrollPos;
          }
          break;
        }

        if (upTi)
          break;

        upTi = true;

        if (this.CanScrollHorizontal())
          h -= 8;

        if (this.CanScrollVertical())
          w -= 8;
      }

      // At least one row and one column stay visible, so the divisions in painting and layout have
      // a non-zero divisor.
      verticalState.VisibleCount = Math.Max(1, verticalState.VisibleCount);
      horizontalState.VisibleCount = Math.Max(1, horizontalState.VisibleCount);

      // Spread layout stretches columns to fill the width: 400 minus 60 minus 1 over 6 columns
      // gives 56 with a remainder of 3.
      if (!useChartSize && this.contentLayout == ContentLayout.Spread)
      {
        columnWidth = Math.Max (columnWidth, (w - verticalState.CellSize - 1) / horizontalState.VisibleCount);
        sizeRemainder = (w - verticalState.CellSize - 1) % horizontalState.VisibleCount;
      }

      // The content bounds are set before the scroll bars are created, because each bar takes its
      // length from them.
      this.SetContentBounds(r);

      if (this.CanScrollHorizontal())
        horizontalState.CreateScrollBar(this, contentRect.Width, (EmbeddedScrollBar.Flags.Horz | EmbeddedScrollBar.Flags.DrawBox));

      if (this.CanScrollVertical())
        verticalState.CreateScrollBar(this, contentRect.Height, (EmbeddedScrollBar.Flags.DrawBox | EmbeddedScrollBar.Flags.Top2Bottom));
    }

    /// <summary>
    /// The header row and row-header column are taken off the top and left; the cell area is sized
    /// from the visible counts, plus the leftover pixels on the width.
    /// </summary>
    private void SetContentBounds(Rectangle rt)
    {
      this.contentRect = rt;
      this.gridRect = rt;

      if (this.showHeader)
        this.contentRect.Y += this.rowHeight;

      this.contentRect.Height = verticalState.VisibleCount * rowHeight;
      this.contentRect.X += verticalState.CellSize;
      this.contentRect.Width = horizontalState.VisibleCount * columnWidth + sizeRemainder;
    }

    /// <summary>
    /// Before any swap, rows take the series attributes and columns the X axis.
    /// </summary>
    private ILegendItemCollection GetDataSource(bool series)
    {
      if (series)
        return ambient.ScaleInfo.m_data.GetSeriesAttributes();

      return ambient.GlobalAttributes.axisX;
    }

    /// <summary>
    /// Hidden series count as shown when ShowHiddenSeries is set.
    /// </summary>
    private bool IsSeriesShown(int series)
    {
      return this.showHiddenSeries || ambient.IsSeriesVisible (series);
    }

    /// <summary>
    /// Swaps only what was measured before the swap; CellSize, offsets and scroll bars are set
    /// afterwards on the swapped states.
    /// </summary>
    private void SwapAxisStates()
    {
      ChartUtilities.Swap(ref horizontalState.padding, ref verticalState.padding);
      ChartUtilities.Swap(ref horizontalState.TotalCount, ref verticalState.TotalCount);

      var iLegendItemCollection = verticalState.labels;
      verticalState.labels = horizontalState.labels;
      horizontalState.labels = iLegendItemCollection;
    }

    /// <summary>
    /// Reacts to highlight changes. A global mode change goes to the attributes; otherwise the
    /// resolver (from args during a transition) is probed. If nothing the grid shows is involved it
    /// repaints fully; otherwise it scrolls the target into view, or repaints just the affected
    /// cell, row or column.
    /// </summary>
    void IGridHost.a(object sender, HighlightEventArgs args)
    {
      HighlightModes mode = args.Mode;
      if ((mode & HighlightModes.GlobalChange) != 0)
      {
        this.highlightAttributes.OnModeChanged(mode);
        return;
      }

      IHighlightResolver resolver = this.highlightAttributes.HighlightManager.Resolver;
      if ((args.Mode & HighlightModes.Transition) != 0)
        resolver = args.Resolver;

      // info starts at -1, -1 with ForcePoint set; after the CanHighlight calls its Series and
      // Point select the cell to refresh.
      SeriesPointInfo info = new SeriesPointInfo();
      info.Series = -1;
      info.Point = -1;
      info.ForcePoint = true;

      Highlightable state = resolver.CanHighlight(HighlightType.SeriesPoint, info);
      bool visible;
      if (state == Highlightable.No)
      {
        visible = (resolver.CanHighlight(HighlightType.Series, info) & Highlightable.Unknown) == 0;
        if ((resolver.CanHighlight(HighlightType.Point, info) & Highlightable.Unknown) == 0)
          visible = true;
      }
      else
        visible = (state & Highlightable.Unknown) == 0;

      bool update = false;
      if (!visible)
        Repaint();
      else
      {
        int row, column;
        this.MapVisibleIndices(info.Series, info.Point, out row, out column);

        // When the target is outside the window, both offsets move and a full repaint replaces the
        // cell repaint.
        if (info.Series != -1 || info.Point != -1)
        {
          int columnOffset = 0;
          if (column != 0)
            columnOffset = ComputeCellOffset(horizontalState.ScrollOffset, horizontalState.VisibleCount, horizontalState.TotalCount, column);

          int rowOffset = 0;
          if (row != 0 || !this.showHeader)
            rowOffset = ComputeCellOffset(verticalState.ScrollOffset, verticalState.VisibleCount, verticalState.TotalCount, row);

          if (columnOffset != 0 || rowOffset != 0)
          {
            horizontalState.ScrollOffset += columnOffset;
            horizontalState.SyncScrollBar();
            verticalState.ScrollOffset += rowOffset;
            verticalState.SyncScrollBar();
            Repaint();
            return;
          }
        }

        Rectangle r = this.GetCellBounds(row, column);
        // A point highlight without a series covers the whole column (or row in vertical mode); a
        // series highlight covers the whole row (or column). Both force an immediate update.
        if (info.Series == -1)
        {
          if (isVertical)
            r.Width = Width - r.Left;
          else
            r.Height = Height - r.Top;
          update = true;
        }
        else if (info.Point == -1)
        {
          if (isVertical)
            r.Height = Height - r.Top;
          else
            r.Width = Width - r.Left;
          update = true;
        }

        // Widens the area by a pixel on each side so the grid lines around the cell are redrawn.
        r.X -= 1;
        r.Width += 1;
        r.Inflate(1, 1);

        // Paired rows double the area so both the X and the Y row repaint.
        if (hasSeriesLabels)
        {
          if (isVertical)
            r.Width *= 2;
          else
            r.Height *= 2;
        }

        Repaint(r);
      }

      if (update)
        Control.Update();
    }

    /// <summary>
    /// Returns the scroll change that brings a 1-based index into the window (offset,
    /// offset+visible] near its middle. With offset 0, 10 visible, 50 total and index 15: 15-10 =
    /// 5, plus 5 gives 10, so the window becomes 11 to 20. The result is clamped so the window
    /// stays within 0 and total.
    /// </summary>
    private static int ComputeCellOffset(int offset, int visible, int total, int index)
    {
      int end = offset + visible;
      if ((index <= offset && offset > 0) || index > end)
      {
        int delta;
        if (index <= offset)
          delta = index - offset - 1;
        else
          delta = index - end;

        if (index <= end)
        {
          delta -= visible / 2;
          if (delta + offset < 0)
            delta = -offset;
        }
        else
        {
          delta += visible / 2;
          if (delta + offset + visible > total)
            delta = total - offset - visible;
        }
        return delta;
      }
      return 0;
    }

    /// <summary>
    /// Layout state for one direction: totals, first visible index, visible count, header cell
    /// size, label source, marker padding, embedded scroll bar and the edited cell index (-1 for
    /// none).
    /// </summary>
    internal struct GridAxisState
    {
      public int TotalCount;
      public int ScrollOffset;
      public int VisibleCount;
      public int CellSize;
			public ILegendItemCollection labels;
			public int padding;
			public EmbeddedScrollBar scrollBar;
			public int highlightIndex;

      /// <summary>
      /// Reuses the existing bar, sets its position and sets it up with the proportion
      /// visible/total and the range total-visible.
      /// </summary>
      public void CreateScrollBar(IScrollBarContainer c, int availableExtent, EmbeddedScrollBar.Flags flags)
      {
        if (this.scrollBar == null)
          this.scrollBar = new EmbeddedScrollBar(c);

        this.scrollBar.Position = this.ScrollOffset;
        this.scrollBar.Initialize (availableExtent, (double) this.VisibleCount / (double) TotalCount, TotalCount - this.VisibleCount, flags);
      }

      /// <summary>
      /// Moves the bar to the current offset after code changes ScrollOffset directly.
      /// </summary>
      public void SyncScrollBar()
      {
        if (this.scrollBar != null)
          this.scrollBar.Position = this.ScrollOffset;
		  }
    } 

    /// <summary>
    /// Wrapper for ILabelCollection interface to allow access to DataGrid labels 
    /// </summary>
    [System.Reflection.DefaultMember("Item")]
    private class AxisLabelCollection : ILabelCollection
    {
      /// <summary>
      /// Label collection over shared X values: reading formats X[index] with the axis format, and
      /// writing parses text into X. A negative index is read as -(index+1), so -1 means 0 and -3
      /// means 2.
      /// </summary>
      private IData dataSource;
      private ValueFormat valueFormat;

      /// <summary>
      /// The axis format is captured once, at construction.
      /// </summary>
      public AxisLabelCollection(Axis a, IData d)
      {
        this.valueFormat = a.GetActiveFormat();
        this.dataSource = d;
      }

      string ILabelCollection.this[int index]
      {
        get
        {
          double z = dataSource.X[index];

          // Values that DataValues treats as hidden read as an empty string.
          if (!DataValues.IsHiddenValue(z))
            return valueFormat.FormatNumber(z);
          
          return string.Empty;
        }
        set
        {
          double iValue;
          double newVal;

          if( index < 0)
            index = -( index + 1 );

          try
          {
            iValue = dataSource.X[index];

            // Null or empty text writes the constant 1e108; an unchanged value or unparseable text
            // leaves the data alone.
            if (string.IsNullOrEmpty(value))
	      newVal = 1e108;
            else
              newVal = valueFormat.Parse(value);

						if (iValue == newVal)
							return;
          } 
          catch (FormatException) { return; }

          dataSource.X[index] = newVal;
        }
      }

      /// <summary>
      /// Both counts are the number of points in the data, and the collection never reports itself
      /// empty.
      /// </summary>
      int ILabelCollection.CountNotEmpty
      {
        get { return dataSource.Points; }
      }

      int ILabelCollection.Count
      {
        get { return dataSource.Points; }
      }

      bool ILabelCollection.IsEmpty
      {
        get { return false; }
      }

      /// <summary>
      /// Reports no extent and no pattern; Clear does nothing.
      /// </summary>
      public Size GetTextExtent(IGraphicsEx gx, Font drawFont, bool markers, out bool hasPattern)
      {
        hasPattern = false;
        return Size.Empty;
      }

      public void Clear()
      {
      }
    }

  }
}
