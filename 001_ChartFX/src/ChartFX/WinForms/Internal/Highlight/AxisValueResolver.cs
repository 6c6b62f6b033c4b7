/*
 * Decides how chart items are drawn while a value on one axis is highlighted. Data points are
 * compared against that value. Axes, axis values, sections and grid lines are dimmed or left
 * normal, depending on whether they share the resolver's axis or pane. The Shift state is read
 * when the resolver is built and can later be updated through OnKey; while Shift is set, a
 * GreaterThan or LessThan condition is swapped before data values are compared. CanHighlight fills
 * axis items with the resolver's axis and value, and the Series property lets a derived class
 * restrict highlighting to one series.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace ChartFX.WinForms.Internal.Highlight {
  public class AxisValueResolver : IHighlightResolver {
    #region Fields
    Axis _axis;
    double _value;
    Chart _chart;
    /// <summary>
    /// Whether Shift is held; it reverses the comparison direction in CheckDataValue and is part of
    /// Equals, so two resolvers for the same axis value differ when their Shift states differ.
    /// </summary>
    protected bool shiftPressed;
    HighlightCondition _highlight;
    /// <summary>
    /// Pane of the resolver's axis, cached at construction; series on other panes are left Normal.
    /// </summary>
    Pane _pane;
    bool _showAxisValue;
    #endregion

    #region Constructors
    public AxisValueResolver(Chart chart, Axis axis, double value, HighlightCondition valuesTest, bool showAxisValue) {
      this._chart = chart;
      this._axis = axis;
      this._value = value;
      this._highlight = valuesTest;
      this._showAxisValue = showAxisValue;
      this.shiftPressed = (Control.ModifierKeys & Keys.Shift) != 0;
      _pane = _axis.GetPane();
    }
    #endregion

    #region Comparison
    /// <summary>
    /// Equality uses only the axis, the value and the Shift state; the chart, the condition and the
    /// showAxisValue flag are not compared.
    /// </summary>
    public override bool Equals(object obj) {
      AxisValueResolver resolver = obj as AxisValueResolver;
      if (resolver == null)
        return false;

      if (this._axis != resolver._axis)
        return false;
      if (this._value != resolver._value)
        return false;
      if (this.shiftPressed != resolver.shiftPressed)
        return false;

      return true;
    }

    public override int GetHashCode() {
      return base.GetHashCode();
    }
    #endregion

    #region Internal Implementation
    /// <summary>
    /// Swaps GreaterThan and LessThan and returns every other condition unchanged, which lets OnKey
    /// tell when Shift has no effect.
    /// </summary>
    static HighlightCondition FlipHighlight(HighlightCondition highlight) {
      switch (highlight) {
        case HighlightCondition.GreaterThan:
          return HighlightCondition.LessThan;
        case HighlightCondition.LessThan:
          return HighlightCondition.GreaterThan;
      }

      return highlight;
    }

    /// <summary>
    /// GreaterThan dims values below the threshold, and any other condition dims values above it; a
    /// value equal to the threshold is highlighted either way. Example with threshold 10 and
    /// GreaterThan: 8 is Dimmed and 12 Highlighted; with Shift held the condition becomes LessThan,
    /// so 8 is Highlighted and 12 Dimmed.
    /// </summary>
    protected virtual HighlightState CheckDataValue(double value) {
      HighlightCondition highlight = _highlight;
      if (shiftPressed)
        highlight = FlipHighlight(highlight);

      if (highlight == HighlightCondition.GreaterThan) {
        if (value < _value)
          return HighlightState.Dimmed;
      } else if (value > _value)
        return HighlightState.Dimmed;

      return HighlightState.Highlighted;
    }
    #endregion

    #region Virtual Implementation
    /// <summary>
    /// Determines the new state of the specified item.
    /// </summary>
    /// <param name="itemType">Type of the item being tested.</param>
    /// <param name="item">Item to determine the highlight state for.</param>
    /// <returns>New state of the item.</returns>
    public virtual HighlightState GetState(HighlightType itemType, object item) {
      // Determine highlight.
      switch (itemType) {
        case HighlightType.Series:
        case HighlightType.SeriesPoint:
          #region Series Highlighting
          SeriesPointInfo info = (SeriesPointInfo)item;
          int series = info.Series;
          if (series < 0)
            return HighlightState.Normal;

          // A resolver bound to a series only affects that series.
          if (Series >= 0 && series != Series)
            return HighlightState.Dimmed;

          SeriesAttributes sa = this._chart.Series[info.Series];

          // Only highlight data points presented on the same pane.
          if (_pane != null && _pane != sa.Pane)
            return HighlightState.Normal;

          // The data array follows the resolver's axis direction, so a Y-axis resolver compares Y
          // values and an X-axis resolver compares X values.
          Axis seriesAxis;
          IDataArray data;
          if (_axis.IsY()) {
            seriesAxis = sa.AxisY;
            data = this._chart.Data.Y;
          } else {
            seriesAxis = sa.AxisX;
            data = this._chart.Data.X;
          }

          // A series plotted against a different axis of the same direction is dimmed.
          if (seriesAxis != this._axis)
            return HighlightState.Dimmed;

          // Whole-series items, a disabled condition or an empty array leave the item Normal; only
          // individual points are compared.
          if (!data.HasData || _highlight == HighlightCondition.Off || itemType != HighlightType.SeriesPoint)
            return HighlightState.Normal;

          int point = info.Point;
          // A negative point index stands for the series as a whole, which is shown highlighted.
          if (point < 0)
            return HighlightState.Highlighted;

          HighlightState state = CheckDataValue(data[series, point]);

          // A segment between connected markers also depends on the next point.
          if (info.InBetween && info.ConnectedMarkers && state == HighlightState.Highlighted) {
            // Both ends must pass for the segment to stay highlighted; the last point has no next
            // value, so its segment keeps the first point's state.
            int nextPoint = point + 1;
            if (nextPoint < this._chart.Data.Points)
              state = CheckDataValue(data[series, nextPoint]);
          }

          return state;
          #endregion
        case HighlightType.Axis:
        case HighlightType.AxisValue: 
          #region Axis/AxisValue Highlighting
          AxisValue axisValue = (AxisValue)item;
          Axis axis = axisValue.Axis;
          if (axis != this._axis) {
            // Only axes of the same direction within the same pane are dimmed.
            if (_axis.IsY() != axis.IsY() || _axis.GetPane() != axis.GetPane())
              return HighlightState.Normal;
            return HighlightState.Dimmed;
          }

          // The matching axis itself is highlighted; its individual values are highlighted only
          // when showAxisValue is set and the value equals the resolver's value.
          if (itemType != HighlightType.AxisValue)
            return HighlightState.Highlighted;

          if (!this._showAxisValue)
            return HighlightState.Normal;

          if (this._value == axisValue.Value)
            return HighlightState.Highlighted;
          else
            return HighlightState.Dimmed;
          #endregion
        case HighlightType.AxisSection:
          #region AxisSection Highlighting
          // Axis sections are dimmed only while an axis value is being shown.
          if (this._showAxisValue)
            return HighlightState.Dimmed;
          return HighlightState.Normal;
          #endregion
        case HighlightType.AxisSectionText:
          #region AxisSectionText Highlighting
          AxisSectionTest axisSection = (AxisSectionTest)item;

          if (axisSection.Axis == this._axis)
            return HighlightState.Normal;
          return HighlightState.Dimmed;
          #endregion
        case HighlightType.CustomGridLine:
          #region CustomGridLine Highlighting
          CustomGridLine gridLine = (CustomGridLine)item;
          // Custom grid lines in the resolver's pane are dimmed and others left normal;
          // CustomGridLineResolver highlights its own line.
          if (gridLine.Axis.GetPane() == _axis.GetPane())
            return HighlightState.Dimmed;
          else
            return HighlightState.Normal;
          #endregion
        default:
          return HighlightState.Normal;
      }
    }

    /// <summary>
    /// -1 means the resolver is not bound to a series; a derived class returns a series index to
    /// confine series highlighting to it.
    /// </summary>
    protected virtual int Series {
      get {
        return -1;
      }
    }

    /// <summary>
    /// Determines if the specified item can be highlighted.
    /// </summary>
    /// <param name="itemType">Type of the item being tested.</param>
    /// <param name="item">Item to determines if it can be highlighted.</param>
    /// <returns>Whether the item can be highlighted.</returns>
    public Highlightable CanHighlight(HighlightType itemType, object item) {
      switch (itemType) {
        case HighlightType.Series:
	        // Whole series are offered only when no value condition applies or the resolver is
	        // bound to a series.
	        if (_highlight == HighlightCondition.Off || Series >= 0)
	          return Highlightable.Yes | Highlightable.Unknown;
          return Highlightable.No;
        case HighlightType.SeriesPoint:
	        if (_highlight == HighlightCondition.Off)
	          return Highlightable.No;
          return Highlightable.Yes | Highlightable.Unknown;
        case HighlightType.AxisValue: 
          if (!this._showAxisValue)
            return Highlightable.No;
          // Once showAxisValue is confirmed, AxisValue items fall through to the Axis case.
          goto case HighlightType.Axis;
        case HighlightType.Axis:
          // Create appropriate axis item only if it can be hit.
          AxisValue axisValue = (AxisValue)item;
          // The supplied AxisValue is overwritten with the resolver's axis and value, so the
          // caller's item describes this resolver.
          axisValue.Axis = this._axis;
          axisValue.Value = this._value;
          return Highlightable.Yes;
        default:
          return Highlightable.No;
      }
    }

    bool IHighlightResolver.OnKey(bool down, KeyEventArgs e) {
      // Returns true only when Shift actually changed and the condition is GreaterThan or
      // LessThan, the only case where flipping alters CheckDataValue's result; otherwise
      // shiftPressed is left as it was.
      if (shiftPressed == e.Shift || _highlight == FlipHighlight(_highlight))
	      return false;
								
	    shiftPressed = e.Shift;
    	return true;
    }
    
    /// <summary>
    /// Gets resolve event arguments for the current mouse position.
    /// </summary>
    /// <returns>Event arguments prepared for the current mouse position.</returns>
    HighlightingEventArgs IHighlightResolver.GetHighlightingEventArgs() {
      return new HighlightingEventArgs(this._axis);
    }
    #endregion
  }
}
