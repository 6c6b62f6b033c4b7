/*
 * Narrows axis-value highlighting to one custom grid line, built from that line's axis, value and
 * highlight condition with axis-value display off. Its explicit GetState highlights that exact
 * grid line object, dims every other grid line and hands all other item types to the base logic.
 * Series exposes the line's series binding, so the base class can confine series highlighting to
 * it.
 */
using System.Windows.Forms;

namespace ChartFX.WinForms.Internal.Highlight {
  public sealed class CustomGridLineResolver : AxisValueResolver, IHighlightResolver {
    #region Fields
    CustomGridLine _gridLine;
    #endregion

    #region Constructors
    public CustomGridLineResolver(Chart chart, CustomGridLine gridLine) : 
      base(chart, gridLine.Axis, gridLine.Value, gridLine.Highlight.Condition, false) {

      this._gridLine = gridLine;
    }
    #endregion

    #region Interface IHighlightResolver
    HighlightState IHighlightResolver.GetState(HighlightType itemType, object item) {
      if (itemType != HighlightType.CustomGridLine)
        return base.GetState(itemType, item);
      if (item == (object)this._gridLine)
        return HighlightState.Highlighted;
      return HighlightState.Dimmed;
    }
    
    HighlightingEventArgs IHighlightResolver.GetHighlightingEventArgs() {
      return new HighlightingEventArgs(this._gridLine);
    }
    #endregion

    #region Internal Implementation
    protected override int Series {
      get {
        return this._gridLine.Highlight.Series;
      }
    }
    #endregion
  }
}
