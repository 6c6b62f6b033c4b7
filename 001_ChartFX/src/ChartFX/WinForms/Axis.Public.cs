/*
 * Exposes the public axis API and the axis collection. Axis settings mostly set or clear bits in a
 * shared styles field and then call Repaint with RepaintFlags, while the value/pixel conversions
 * go through the ambient ScaleInfo. AxisX and AxisY differ in the boolean passed to the base
 * constructor and in their display names, and AxisY also holds a Pane assigned through SetPane.
 * AxisCollection fills slot 0 with a main axis at construction; RemoveAt, Clear and Add are
 * overridden to keep or replace that slot rather than drop it. Its internal methods walk the axes
 * in order for painting, scale updates and hit testing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms {

  #region class Axis

  public abstract partial class Axis : AxisSectionBase, IPersistable, Internal.ILegendItemCollection, IScrollBarContainer, IUIObjPaint, IUIObjectTrack, IHighlightObject, IRequiresAmbient, IRequiresIndex, IDisposable {

    #region internal

    #region overridable interface

    /// <summary>
    /// The base implementation reports AxisFlags.None; derived axes may override it.
    /// </summary>
    protected internal virtual Internal.AxisFlags Flags {
      get { return Internal.AxisFlags.None; }
    }
    
    /// <summary>
    /// The base version returns xyDist unchanged and ignores point.
    /// </summary>
    protected internal virtual int GetDistance(int xyDist, int point) {
      return xyDist;
    }

    /// <summary>
    /// The base version returns null whatever attributes it receives.
    /// </summary>
    protected internal virtual AttributesBase ApplyAttributes(AttributesBase attributes) {
      return null;
    }

    #endregion overridable interface

    private enum LabelRotation {
      Initial,
      Measure,
      Layout,
      Paint,
      Finish,
      Normal, TwoLevels, Rotate45, Rotate90
    }

    #endregion internal

    #region public

    #region PORTED

    #region properties

    [EldevexDescription("Axis.Max")]
    [RefreshProperties(RefreshProperties.All), NotifyParentProperty(true), TypeConverter(typeof(Internal.MinMaxConverter))]
    public double Max {
      get {
        return dataMax;
      }
      // An invalid value stores the Double.MinValue sentinel and turns AutoScale on, the same
      // state that ResetScale leaves. A valid value clears AutoScale. Labels are invalidated in
      // both branches.
      set {
        dataMax = value;
        if (!IsValidValue(value)) {
          dataMax = Double.MinValue;
          styles |= AxisStyles.AutoScale;
        }
        else {
          dataMax = value;
          styles &= ~AxisStyles.AutoScale;
          if (Ambient != null && Ambient.DesignMode)
            Repaint(RepaintFlags.DATA_INTERNAL);
        }
        InvalidateLabels();
      }
    }

    [EldevexDescription("Axis.Visible")]
    [DefaultValue(true), NotifyParentProperty(true)]
    public bool Visible {
      get {
        // Visible is the inverse of the Hide style bit.
        return (styles & AxisStyles.Hide) == 0;
      }
      set {
        SetStyle(AxisStyles.Hide, !value);
        Repaint(repaintFlags | RepaintFlags.REINIT_PAINTER);
      }
    }

    [NotifyParentProperty(true), EldevexDescription("Axis.LabelsFormat"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public ValueFormat LabelsFormat {
      get { return valueFormat; }
    }

    [EldevexDescription("Axis.Title"), NotifyParentProperty(true), TypeConverter(typeof(ExpandableObjectConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
    public Title Title {
      // The title is created lazily on first read. Docking, ambient, owner and repaint are applied
      // only if Ambient is non-null at that moment. The setter stores the given object and only
      // requests a painter reinit.
      get {
        if (axisTitle == null) {
          axisTitle = new Title();
          if (Ambient != null) {
            ApplyTitleDock(Ambient.ScaleInfo);
            AmbientUtils.SetAmbient(axisTitle, Ambient);
            axisTitle.Owner = this;
            Repaint(RepaintFlags.TITLES | repaintFlags);
          }
        }
        return axisTitle;
      }
      set {
        axisTitle = value;
        Repaint(RepaintFlags.REINIT_PAINTER);
      }
    }

    [DefaultValue(true), NotifyParentProperty(true), EldevexDescription("Axis.ForceZero")]
    public bool ForceZero {
      get {
        return HasStyle(AxisStyles.ForceZero);
      }
      set {
        SetStyle(AxisStyles.ForceZero, value);
      }
    }

    [NotifyParentProperty(true), EldevexDescription("Axis.Position")]
    public AxisPosition Position {
      get { return axisPosition; }
      set {
        // Any change of position triggers a full repaint.
        axisPosition = value;
        Repaint(RepaintFlags.ALL);
      }
    }

    #endregion properties

    #region methods

    [EditorBrowsable(EditorBrowsableState.Never)]
    public int DistanceToPixel(double distance) {
      // Adding 0.5 before the int cast rounds non-negative results: 2.4 becomes 2.9 and truncates
      // to 2, while 2.6 becomes 3.1 and truncates to 3.
      return (int)(ValueToLog(distance) * pixelsPerUnit + 0.5);
    }

    /// <summary>
    /// Requires a non-null Ambient, since its ScaleInfo is dereferenced directly.
    /// </summary>
    public int ValueToPixel(double value) {
      return ValueToPixel(Ambient.ScaleInfo, value);
    }

    public double PixelToValue(int pixel) {
      return PixelToValue(Ambient.ScaleInfo, pixel);
    }

    public void ResetScale() {
      // Double.MaxValue for the minimum and Double.MinValue for the maximum act as unset markers.
      // AdjustScale and the ShouldSerialize methods test for them.
      minValue = double.MaxValue;
      dataMax = double.MinValue;
      styles |= AxisStyles.AutoScale;
      Repaint(RepaintFlags.REINIT_PAINTER | repaintFlags);
    }

    public void AdjustScale() {
      styles |= AxisStyles.AutoScale;
      // Double.MaxValue is what ResetScale leaves in minValue. In that case AutoScale is still set, but
      // nothing else is adjusted or repainted.
      if (minValue == double.MaxValue)
        return;

      // The condition is worked out once so that the same call runs after cachedScaleData.AdjustRange as before it, even
      // though cachedScaleData.AdjustRange may change minValue and dataMax.
      bool inv = minValue > dataMax || (styles & AxisStyles.Inverted) != 0;
      // The swap here and the one after AdjustRange restore the stored orientation. For example,
      // min 10 and max 0 are passed in as 0 and 10, and the adjusted pair is swapped back.
      if (inv)
        ChartUtilities.Swap(ref minValue, ref dataMax);

      // cachedScaleData is refreshed from the current ScaleInfo before it is used on the next
      // line.
      CacheScaleData(Ambient.ScaleInfo);

      cachedScaleData.AdjustRange(ref minValue, ref dataMax);

      if (inv)
        ChartUtilities.Swap(ref minValue, ref dataMax);
      Repaint(repaintFlags | RepaintFlags.REINIT_PAINTER);

    }
    #endregion methods

    #endregion PORTED

    #region Serialization

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeMin() {
      // Min is written out only when it was set explicitly, meaning AutoScale is off and the value
      // is not the unset marker.
      return (styles & AxisStyles.AutoScale) == 0 && minValue != double.MaxValue;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializeMax() {
      return (styles & AxisStyles.AutoScale) == 0 && dataMax != double.MinValue;
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool ShouldSerializePosition() {
      // True when the first axis is not Near, or when any other axis is Near.
      return IsFirstAxis() == (axisPosition != AxisPosition.Near);
    }
    #endregion Serialization


    #endregion public
  }

  #endregion class Axis

  #region class AxisX

  /// <summary>
  /// Represents the X axis. This is a conveninence class derived from Axis.
  /// </summary>
  [TypeConverter(typeof(ExpandableObjectConverter))]
  public class AxisX : Axis {
    /// <summary>
    /// Initializes a new instance of the <see cref="T:AxisX"/> class.
    /// </summary>
    public AxisX() : this(false) { }

    /// <summary>
    /// The builtIn flag is forwarded unchanged to the base constructor.
    /// </summary>
    internal AxisX(bool builtIn) : base(false /*X*/, builtIn) { }

    /// <summary>
    /// Returns a string that represents the current <see cref="Axis"/>.
    /// </summary>
    public override string ToString() {
      // Index 0 and 1 get fixed names, and higher indexes are shown one-based, so Index 2 gives "X
      // Axis #3".
      if (Index == 0)
        return "Main X Axis";
      if (Index == 1)
        return "Secondary X Axis";
      return string.Format(CultureInfo.InvariantCulture, "X Axis #{0}", Index + 1);
    }
  }

  #endregion class AxisX

  #region class AxisY

  /// <summary>
  /// Represents the Y axis. This is a conveninence class derived from Axis.
  /// </summary>
  [TypeConverter(typeof(ExpandableObjectConverter))]
  public class AxisY : Axis {
    /// <summary>
    /// Stays null until SetPane is called.
    /// </summary>
    private Pane pane;

    /// <summary>
    /// Passes true where AxisX passes false, which selects the Y orientation in the base
    /// constructor.
    /// </summary>
    internal AxisY(bool builtIn) : base(true, builtIn) { }


    /// <summary>
    /// Initializes a new instance of the <see cref="T:AxisY"/> class.
    /// </summary>
    public AxisY() : this(false) { }

    /// <summary>
    /// Initializes a new instance of the <see cref="T:AxisY"/> class.
    /// </summary>
    /// <param name="index">The index.</param>
    public AxisY(int index) : this(false) {
      ((IRequiresIndex)this).SetIndex(index);
    }

    /// <summary>
    /// Returns the same field as the public Pane property.
    /// </summary>
    internal override Pane GetPane() {
      return pane;
    }

    /// <summary>
    /// Returns a string that represents the current <see cref="Axis"/>.
    /// </summary>
    public override string ToString() {
      // Uses the same naming rule as AxisX: Index 3 gives "Y Axis #4".
      if (Index == 0)
        return "Main Y Axis";
      if (Index == 1)
        return "Secondary Y Axis";
      return string.Format(CultureInfo.InvariantCulture, "Y Axis #{0}", Index + 1);
    }


    /// <summary>
    /// Gets the <see cref=" Pane"/> that this axis belongs to.
    /// </summary>
    /// <return>The Pane object that this axis belongs to.</return>
    [Browsable(false)]
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    public Pane Pane {
      get { return pane; }
    }

    /// <summary>
    /// Only assigns the field; no repaint is requested.
    /// </summary>
    internal void SetPane(Pane pane) { this.pane = pane; }
  }

  #endregion class AxisY

  #region class AxisCollection

  public abstract partial class AxisCollection : RequiresAmbientCollection, IListPersist {
    /// <summary>
    /// Called from the base constructor, so a derived override runs before that derived class's
    /// constructor body.
    /// </summary>
    protected abstract Axis NewMainAxis();

    /// <summary>
    /// The main axis is inserted here, so Count is at least 1 from the start, which Clear relies
    /// on.
    /// </summary>
    internal AxisCollection(IAmbient ambient)
      : base(ambient, true, RepaintFlags.ALL_EXCEPT_INIT) {
      // so that depeding components do not need to check for index==0
      Add(NewMainAxis());
    }

    #region IListPersist Members

    /// <summary>
    /// Persistence uses a single key named "index", and the returned count 1 matches the array
    /// length.
    /// </summary>
    int IListPersist.GetIndexes(out string[] retNames) {
      retNames = new string[] {"index"};
      return 1;
    }

    /// <summary>
    /// Ignores indexes and relies on Add, which puts an axis with Index 0 into the main slot
    /// instead of appending.
    /// </summary>
    void IListPersist.SetItem(int[] indexes, object innerItem) {
      Add((Axis)innerItem);
    }

    /// <summary>
    /// A null item is reported at index 0, the default of the new array.
    /// </summary>
    void IListPersist.EnumeratedItemToIndex(object innerItem, out int[] retIndexes, out object retItem) {
      if (innerItem != null) {
        retIndexes = new int[1] {((Axis)innerItem).Index};
        retItem = innerItem;
        return;
      }
      retIndexes = new int[1];
      retItem = innerItem;
    }

    /// <summary>
    /// Grows the collection until the index exists: with Count 1 and index 3, three NewItem axes
    /// are appended. base.Add skips the Index 0 routing of Add.
    /// </summary>
    object IListPersist.ItemFromIndex(int[] indexes) {
      int index = indexes[0];
      while (index >= Count)
        base.Add(NewItem());
      return this[index];
    }

    #endregion IListPersist Members

    #region methods

    #region internal

    /// <summary>
    /// Every axis receives the same rectangle by ref, so an adjustment made by one axis is seen by
    /// the axes after it. The final rectangle is copied back to bounds.
    /// </summary>
    internal void PaintAxes(Internal.ScaleInfoBase scaleInfo, IGraphicsEx g, RepaintFlags repaint, ref Rectangle bounds) {
      Rectangle tbounds = bounds;
      foreach (Axis axis in this)
        axis.PaintAxis(scaleInfo, g, ref tbounds, repaint);
      ChartUtilities.CopyRectangle(out bounds, ref tbounds);
    }

    /// <summary>
    /// The AxisPaint results of all axes are ORed together. The eRepaint variable is shared across
    /// the calls, and each out section is discarded.
    /// </summary>
    internal AxisPaint CollectPaint(MarkPainter painter, Rectangle[] bounds, AxisPaint paint) {
      AxisPaint ret = AxisPaint.None;
      RepaintFlags eRepaint = RepaintFlags.NONE;
      foreach (Axis axis in this) {
        AxisSection section;
        ret |= axis.PaintAxis(painter, bounds, ref eRepaint, paint, out section);
      }
      return ret;
    }

    internal void UpdateScale(MarkPainter painter) {
      Axis axis;
      foreach (Axis innerAxis in this) {
        axis = innerAxis;
        axis.PaintSections(painter);
      }
    }

    /// <summary>
    /// Axes are tested in collection order and the first non-null hit is returned. Null means no
    /// axis was hit.
    /// </summary>
    internal IUIObject FindUIObject(MarkPainter painter, Rectangle[] bounds, int mouseX, int eventY, bool byCharts) {
      RepaintFlags eRepaint = RepaintFlags.NONE;
      foreach (Axis axis in this) {
        IUIObject obj = axis.HitTest(painter, mouseX, eventY, bounds, ref eRepaint, byCharts);
        if (obj != null)
          return obj;
      }
      return null;
    }

    #endregion internal

    #region overrides

    /// <summary>
    /// A request for index 0 is ignored without error, so the main axis cannot be removed.
    /// </summary>
    public override void RemoveAt(int index) {
      if (index != 0)
        base.RemoveAt(index);
    }

    /// <summary>
    /// An axis whose Index is 0 replaces the main slot rather than being appended.
    /// </summary>
    protected void Add(Axis axis) {
      if (axis.Index == 0)
        this[0] = axis;
      else
        base.Add(axis);
    }

    /// <summary>
    /// Removes everything except the first axis, which is re-added after the base clear.
    /// </summary>
    public override void Clear() {
      object first = this[0];
      base.Clear();
      base.Add(first);
    }
    #endregion overrides

    internal void ReplaceAxis(int index, Axis axis) {
      if (index >= Count)
        throw new ArgumentOutOfRangeException("index");
      if (axis == null)
        throw new ArgumentNullException();
      Axis old = (Axis)this[index];
      this[index] = axis;
      // The new axis takes the old one's Position, whose setter requests a full repaint, before
      // the ambient is told of the swap.
      axis.Position = old.Position;
      Ambient.ReplaceAxis(old, axis);
    }
    #endregion methods
  }
  #endregion class AxisCollection
}
