/*
 * Decides how each chart element is drawn while one target is highlighted: a series range, a point
 * index, a single series point, a shared PointAttributes object, an axis or an axis section. Each
 * resolver implements IHighlightResolver. CanHighlight says whether an item kind applies and, for
 * series and point items, writes the resolver's own series and point into the SeriesPointInfo it
 * is given. GetState is then asked about each drawn element and returns Highlighted, Dimmed,
 * Normal or Never. SeriesPointInfo, AxisValue and AxisSectionTest are small carriers describing
 * the element under test, and resolvers compare equal by target rather than by reference.
 */
using System;
using System.Windows.Forms;

using ChartFX.WinForms;

namespace ChartFX.WinForms.Internal.Highlight
{
    #region Types

    /// <summary>
    /// Which of series and point is -1 picks the mode: a point -1 highlights a whole series range,
    /// a series -1 highlights one point index across all series, and neither -1 highlights that
    /// point within the range.
    /// </summary>
    public sealed class SeriesPointResolver : IHighlightResolver
    {
        #region Fields

        /// <summary>
        /// First series of the highlighted range, or -1 when no series was given.
        /// </summary>
        private int _series;
        private int _point;
        /// <summary>
        /// Exclusive end of the range. It stays 0 when the series is -1.
        /// </summary>
        private int _series_end;
        private Pane _pane;
        private Chart _chart;
        /// <summary>
        /// Set only when the point is -1, because only the series-wide axis check in GetState reads
        /// the two axis fields.
        /// </summary>
        private Axis _axisY;
        private Axis _axisX;
        private bool _inBetween;
        private bool _connectedMarkers;
        /// <summary>
        /// Index used instead of _point when the tested SeriesPointInfo has ForcePoint set. The
        /// shorter constructors pass the point itself here.
        /// </summary>
        private int _realPoint;

        #endregion
        #region Constructors/Destructors

        public SeriesPointResolver(Chart chart, int series, int point, Pane pane, bool inBetween,
                                   bool connectedMarkers, int realPoint)
        {
            _chart = chart;
            _point = point;

            if (series == -1)
            {
                _series = -1;
            }
            else
            {
                int pane_other;
                int pane_first;
                // GetSeriesRange yields a start and a count, and the resolver covers [start, start
                // + count). For example, start 2 and count 3 cover series 2, 3 and 4.
                chart.GetSeriesRange(series, out pane_first, out pane_other);
                _series = pane_first;
                _series_end = pane_first + pane_other;
            }

            // Axes are looked up through the series index passed in, not through the range start.
            if (chart != null && point == -1)
            {
                SeriesAttributes serattr = chart.Series[series];
                _axisY = serattr.AxisY;
                _axisX = serattr.AxisX;
            }

            _pane = pane;
            _inBetween = inBetween;
            _connectedMarkers = connectedMarkers;
            _realPoint = realPoint;
        }

        /// <summary>
        /// Uses the point as the real point, so ForcePoint makes no difference for resolvers built
        /// this way.
        /// </summary>
        public SeriesPointResolver(Chart chart, int series, int point, Pane pane,
                                   bool inBetween, bool connectedMarkers) :
            this(chart, series, point, pane, inBetween, connectedMarkers, point)
        {
        }

        /// <summary>
        /// No pane is given, so the pane checks in GetState are skipped or dim everything outside
        /// the match.
        /// </summary>
        public SeriesPointResolver(Chart chart, int series, int point) :
            this(chart, series, point, null, false, false)
        {
        }

        #endregion
        #region Object overrides

        /// <summary>
        /// Compares only range start, point and in-between flag. Chart, pane, connected markers and
        /// real point do not take part.
        /// </summary>
        public override bool Equals(object obj)
        {
            SeriesPointResolver spr = obj as SeriesPointResolver;

            if (spr == null)
            {
                return false;
            }

            if (_series != spr._series)
            {
                return false;
            }

            if (_point != spr._point)
            {
                return false;
            }

            return (_inBetween == spr._inBetween);
        }

        /// <summary>
        /// Returns the reference-based hash from object, not one built from the fields Equals
        /// compares.
        /// </summary>
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        #endregion
        #region Private

        /// <summary>
        /// Tests whether an element's point index matches this resolver's point. With connected
        /// markers on both sides, a marker between two points also matches one neighbour.
        /// </summary>
        private bool IsSeriesPointPointer(SeriesPointInfo info)
        {
            int point = info.Point;

            // -2 in the tested info matches any point.
            if (point == -2)
            {
                return true;
            }

            int current = info.ForcePoint ? _realPoint : _point;

            // Unless both sides use connected markers, only an exact index counts.
            if (!_connectedMarkers || !info.ConnectedMarkers)
            {
                return (point == current);
            }

            if (_inBetween)
            {
                if (info.InBetween)
                {
                    return (point == current);
                }

                // The resolver sits between points and the element does not. With current 4,
                // element points 4 and 5 match.
                return (point == current) || (point - 1 == current);
            }

            if (!info.InBetween)
            {
                return (point == current);
            }

            // The element sits between points and the resolver does not. With current 4, element
            // points 4 and 3 match.
            return (point == current) || (point == current - 1);
        }

        /// <summary>
        /// True when the element's series falls in [_series, _series_end). A series of -2 matches
        /// any range.
        /// </summary>
        private bool IsSeriesPointComponent(SeriesPointInfo info)
        {
            int series = info.Series;

            if (series != -2)
            {
                if ((series < _series) || (series >= _series_end))
                {
                    return false;
                }
            }

            return true;
        }

        #endregion
        #region IHighlightResolver Members

        /// <summary>
        /// Only the item kinds in the switch are judged. Any case that breaks out, or any kind not
        /// listed, falls through to Normal.
        /// </summary>
        HighlightState IHighlightResolver.GetState(HighlightType itemType, object item)
        {
            bool ok = false;
            SeriesPointInfo info = null;
            int point = _point;

            // Series and point item kinds must carry a SeriesPointInfo. ForcePoint swaps in the
            // real point for this call only.
            if (itemType == HighlightType.Series || itemType == HighlightType.Point || itemType == HighlightType.SeriesPoint)
            {
                info = item as SeriesPointInfo;
                if (info.ForcePoint)
                {
                    point = _realPoint;
                }
            }

            switch (itemType)
            {
            case HighlightType.Series:

                // Series items react only to a series-wide highlight.
                if (point != -1)
                {
                    break;
                }

                ok = IsSeriesPointComponent(info);
                if (ok)
                {
                    return HighlightState.Highlighted;
                }

                // Without a pane or chart, every non-matching series is dimmed.
                if (_pane == null || _chart == null)
                {
                    return HighlightState.Dimmed;
                }

                // Series in a different pane from the resolver's are left Normal. Only series
                // sharing its pane are dimmed.
                if ((_chart.Series[info.Series].Pane != _pane))
                {
                    break;
                }

                return HighlightState.Dimmed;

            case HighlightType.Point:

                // Point items react only when no series was chosen, that is, when one index is
                // highlighted across all series.
                if (_series != -1)
                {
                    break;
                }

                if (IsSeriesPointPointer(info))
                {
                    return HighlightState.Highlighted;
                }

                return HighlightState.Dimmed;

            case HighlightType.SeriesPoint:

                ok = true;

                // With no series chosen, series points in another pane are left Normal when a pane
                // is set.
                if (_series == -1)
                {
                    if (_pane != null && _chart.Series[info.Series].Pane != _pane)
                    {
                        break;
                    }
                }
                else
                {
                    ok &= IsSeriesPointComponent(info);
                }

                // A point of -1 means the whole range, so no point test applies.
                if (point != -1)
                {
                    ok &= IsSeriesPointPointer(info);
                }

                if (ok)
                {
                    return HighlightState.Highlighted;
                }

                return HighlightState.Dimmed;

            case HighlightType.Axis:
            case HighlightType.AxisValue:

                // Axes react only to a series-wide highlight with a known series.
                if (point != -1 || _series == -1)
                {
                    break;
                }

                AxisValue axisValue = (AxisValue)item;

                // Casting to object forces reference comparison. The highlighted series' own X and
                // Y axes stay Normal.
                if ((object)_axisY == (object)axisValue.Axis || (object)_axisX == (object)axisValue.Axis)
                    return HighlightState.Normal;

                if (_pane != null)
                {
                    // Axes in other panes stay Normal. Remaining axes in the same pane, or all
                    // others when no pane is set, are dimmed.
                    if ((object)_pane != (object)axisValue.Axis.GetPane())
                    {
                        break;
                    }
                }

                return HighlightState.Dimmed;

            case HighlightType.AxisSection:
                AxisSectionTest ASTest = (AxisSectionTest)item;
                // A section series of -3 always stays Normal. A non-negative series equal to the
                // range start is highlighted, and every other value is dimmed.
                if (ASTest.Section.Series == -3)
                {
                    return HighlightState.Normal;
                }
                if (ASTest.Section.Series >= 0 && ASTest.Section.Series == _series)
                {
                    return HighlightState.Highlighted;
                }
                return HighlightState.Dimmed;

            // Custom grid lines follow the same -3, match or dim rule as axis sections.
            case HighlightType.CustomGridLine:
                CustomGridLine cgl = (CustomGridLine)item;
                if (cgl.Highlight.Series == -3)
                    return HighlightState.Normal;
                if (cgl.Highlight.Series >= 0 && cgl.Highlight.Series == _series)
                {
                    return HighlightState.Highlighted;
                }
                return HighlightState.Dimmed;
            }

            return HighlightState.Normal;
        }

        /// <summary>
        /// Reports whether this resolver targets the given item kind. When it does, it writes its
        /// own series and/or point into the SeriesPointInfo so the caller knows which element to
        /// begin with.
        /// </summary>
        Highlightable IHighlightResolver.CanHighlight(HighlightType itemType, object item)
        {
            SeriesPointInfo info = null;
            int point = _point;

            if (itemType == HighlightType.Series || itemType == HighlightType.Point || itemType == HighlightType.SeriesPoint)
            {
                info = item as SeriesPointInfo;
                if (info.ForcePoint)
                {
                    point = _realPoint;
                }
            }

            switch (itemType)
            {
            case HighlightType.Series:

                if (_series != -1 && point == -1)
                {
                    info.Series = _series;
                    return Highlightable.Yes;
                }

                return Highlightable.No;

            case HighlightType.Point:

                if (point != -1)
                {
                    if (_series == -1)
                    {
                        info.Point = point;
                        return Highlightable.Yes;
                    }

                    return Highlightable.No;
                }

                return Highlightable.No;

            case HighlightType.SeriesPoint:

                if (_series != -1 && point != -1)
                {
                    info.Point = point;
                    info.Series = _series;
                    return Highlightable.Yes;
                }

                return Highlightable.No;

            case HighlightType.Axis:

                if (point == -1 && _series != -1)
                {
                    // Axis items are reported with the Yes and Unknown flags combined.
                    return Highlightable.Yes | Highlightable.Unknown;
                }

                return Highlightable.No;
            }

            return Highlightable.No;
        }

        #region IHighlightResolver Members

        bool IHighlightResolver.OnKey(bool down, KeyEventArgs e)
        {
            return false;
        }

        HighlightingEventArgs IHighlightResolver.GetHighlightingEventArgs()
        {
            // The in-between flag is passed negated to PointHitElement.
            return new HighlightingEventArgs(new PointHitElement(this._chart, this._series, this._point, !this._inBetween, this._connectedMarkers));
        }

        #endregion
        #endregion
    }

    /// <summary>
    /// Highlights the series points whose stored PointAttributes is the same object as the one
    /// given, and dims the others.
    /// </summary>
    public sealed class PointAttributesResolver : IHighlightResolver
    {
        #region Fields

        private PointAttributes _attributes;
        private Chart _chart;

        #endregion
        #region Constructors/Destructors

        public PointAttributesResolver(Chart chart, PointAttributes attributes)
        {
            _attributes = attributes;
            _chart = chart;
        }

        #endregion
        #region Object overrides

        public override bool Equals(object obj)
        {
            PointAttributesResolver par = obj as PointAttributesResolver;

            if (par == null)
            {
                return false;
            }

            // Resolvers are equal when they hold attributes that compare equal with ==.
            return (_attributes == par._attributes);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }

        #endregion
        #region IHighlightResolver Members

        HighlightState IHighlightResolver.GetState(HighlightType itemType, object item)
        {
            PointAttributes pointAttr;

            switch (itemType)
            {
            case HighlightType.Series:

                // Series items are never highlighted by this resolver, and point items stay
                // Normal.
                return HighlightState.Never;

            case HighlightType.Point:

                return HighlightState.Normal;

            case HighlightType.SeriesPoint:

                SeriesPointInfo info = (SeriesPointInfo)item;

                // A negative series or point cannot be looked up, so such items break out and stay
                // Normal.
                if (info.Series < 0)
                {
                    break;
                }

                if (info.Point < 0)
                {
                    break;
                }

                // FindStored fetches the attributes stored for that series and point. A point is
                // highlighted only when the result is this resolver's attributes object.
                pointAttr = _chart.Points.FindStored(info.Series, info.Point);
                if (pointAttr == _attributes)
                {
                    return HighlightState.Highlighted;
                }

                return HighlightState.Dimmed;

            case HighlightType.Attributes:

                pointAttr = (PointAttributes)item;

                if (pointAttr == _attributes)
                {
                    return HighlightState.Highlighted;
                }

                return HighlightState.Dimmed;
            }

            return HighlightState.Normal;
        }

        Highlightable IHighlightResolver.CanHighlight(HighlightType itemType, object item)
        {
            switch (itemType)
            {
            case HighlightType.SeriesPoint:

                // Series points get Yes combined with Unknown. Attributes items get a plain Yes.
                return Highlightable.Yes | Highlightable.Unknown;

            case HighlightType.Attributes:
                return Highlightable.Yes;
            }

            return Highlightable.No;
        }

        #region IHighlightResolver Members

        bool IHighlightResolver.OnKey(bool down, KeyEventArgs e)
        {
            return false;
        }

        HighlightingEventArgs IHighlightResolver.GetHighlightingEventArgs()
        {
            return new HighlightingEventArgs(this._attributes);
        }
        #endregion
        #endregion
    }

    /// <summary>
    /// Mutable description of a series point under test. GetState reads it, and CanHighlight may
    /// overwrite Series and Point. A value of -2 in Series or Point acts as a wildcard in
    /// SeriesPointResolver.
    /// </summary>
    public sealed class SeriesPointInfo
    {
        #region Fields

        private int _series;
        private int _point;
        private bool _inBetween;
        private bool _connectedMarkers;
        private bool _forcePoint;

        #endregion
        #region Constructors/Destructors

        public SeriesPointInfo()
        {
        }

        #endregion
        #region Properties

        public int Series
        {
            get
            {
                return _series;
            }
            set
            {
                _series = value;
            }
        }

        public int Point
        {
            get
            {
                return _point;
            }
            set
            {
                _point = value;
            }
        }

        public bool InBetween
        {
            get
            {
                return _inBetween;
            }
            set
            {
                _inBetween = value;
            }
        }

        public bool ConnectedMarkers
        {
            get
            {
                return _connectedMarkers;
            }
            set
            {
                _connectedMarkers = value;
            }
        }

        public bool ForcePoint
        {
            get
            {
                return _forcePoint;
            }
            set
            {
                _forcePoint = value;
            }
        }

        #endregion
    }

    /// <summary>
    /// Highlights one axis, dims other axes of the same orientation, and leaves axes of the other
    /// orientation Normal.
    /// </summary>
    public class AxisResolver : IHighlightResolver
    {
        #region Fields

        private Axis _axis;

        #endregion
        #region Object overrides
        public override bool Equals(object obj)
        {
            AxisResolver res = obj as AxisResolver;

            if (res == null)
            {
                return false;
            }

            return (_axis == res._axis);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        #endregion
        #region Constructors/Destructors

        public AxisResolver(Axis axis)
        {
            _axis = axis;
        }

        #endregion
        #region IHighlightResolver Members

        HighlightState IHighlightResolver.GetState(HighlightType itemType, object item)
        {
            switch (itemType)
            {
            case HighlightType.Axis:
                AxisValue av = (AxisValue)item;
                if (av.Axis == _axis)
                {
                    return HighlightState.Highlighted;
                }
                // IsY compares orientation, so a highlighted Y axis dims the other Y axes but not
                // X axes.
                if (av.Axis.IsY() == _axis.IsY())
                {
                    return HighlightState.Dimmed;
                }
                break;
            }

            return HighlightState.Normal;
        }

        Highlightable IHighlightResolver.CanHighlight(HighlightType itemType, object item)
        {
            if (itemType == HighlightType.Axis)
            {
                AxisValue av = (AxisValue)item;
                // Points the caller's AxisValue at this resolver's axis so the caller knows which
                // axis is targeted.
                av.Axis = _axis;
                return Highlightable.Yes;
            }

            return Highlightable.No;
        }

        bool IHighlightResolver.OnKey(bool down, KeyEventArgs e)
        {
            return false;
        }

        HighlightingEventArgs IHighlightResolver.GetHighlightingEventArgs()
        {
            return new HighlightingEventArgs(this._axis);
        }
        #endregion
    }

    /// <summary>
    /// Pairs an axis with a value. It serves as the item tested for Axis and AxisValue kinds.
    /// </summary>
    public sealed class AxisValue
    {
        #region Fields

        private Axis m_Axis;
        private double m_Value;

        #endregion
        #region Constructors/Destructors

        public AxisValue(Axis axis, double value)
        {
            m_Axis = axis;
            m_Value = value;
        }

        /// <summary>
        /// Value keeps its default of 0 with this constructor.
        /// </summary>
        public AxisValue(Axis axis)
        {
            m_Axis = axis;
        }

        #endregion
        #region Properties

        public Axis Axis
        {
            get
            {
                return m_Axis;
            }
            set
            {
                m_Axis = value;
            }
        }

        public double Value
        {
            get
            {
                return m_Value;
            }
            set
            {
                m_Value = value;
            }
        }

        #endregion
    }

    /// <summary>
    /// Highlights one axis section: the section itself, its text, and data values inside its range.
    /// Other sections and axes are dimmed.
    /// </summary>
    public class AxisSectionResolver : AxisValueResolver
    {
        #region Fields

        private double _min;
        private double _max;
        private AxisSection _section;

        #endregion
        #region Constructors/Destructors
        /// <summary>
        /// Equality and hash both come from the section alone, so equal resolvers give equal
        /// hashes.
        /// </summary>
        public override bool Equals(object obj)
        {
            AxisSectionResolver s = obj as AxisSectionResolver;
            return s != null && (s._section == this._section);
        }

        public override int GetHashCode()
        {
            return this._section.GetHashCode();
        }

        /// <summary>
        /// The base gets a fixed value of 0 and GreaterThan, and CheckDataValue below replaces the
        /// value test. From and To are copied into double fields here, so later changes to the
        /// section's bounds are not seen.
        /// </summary>
        public AxisSectionResolver(Chart chart, Axis axis, AxisSection section) : base(chart, axis, 0, HighlightCondition.GreaterThan, false)
        {
            _min = section.From;
            _max = section.To;
            _section = section;
        }
        #endregion
        /// <summary>
        /// Inclusive range test. With From 10 and To 20, the value 15 is highlighted and 25 is
        /// dimmed.
        /// </summary>
        protected override HighlightState CheckDataValue(double value)
        {
            bool dimmed;
            if (value >= _min && value <= _max)
                dimmed = false;
            else
                dimmed = true;
            // The inherited shiftPressed flag inverts the result, so with shift held 15 is dimmed
            // and 25 is highlighted.
            if (shiftPressed)
            {
                dimmed = !dimmed;
            }
            if (dimmed)
            {
                return HighlightState.Dimmed;
            }
            return HighlightState.Highlighted;
        }

        /// <summary>
        /// Section items and their text are highlighted only for this exact section object. Every
        /// other item kind goes to the base resolver except axes.
        /// </summary>
        public override HighlightState GetState(HighlightType itemType, object item)
        {
            if (itemType == HighlightType.AxisSection || itemType == HighlightType.AxisSectionText)
            {
                AxisSectionTest AST = (AxisSectionTest)item;
                if (((object)AST.Section == (object)_section))
                    return HighlightState.Highlighted;
                return HighlightState.Dimmed;
            }

            // All axes are dimmed while a section is highlighted, including the section's own
            // axis.
            if (itemType == HighlightType.Axis)
            {
                return HighlightState.Dimmed;
            }
            return base.GetState(itemType, item);
        }
    }

    /// <summary>
    /// Read-only pairing of an axis and one of its sections, used as the item tested for
    /// AxisSection and AxisSectionText kinds.
    /// </summary>
    public sealed class AxisSectionTest
    {
        #region Fields

        private Axis axis;
        private AxisSection section;

        #endregion
        #region Constructors/Destructors
        public AxisSectionTest(Axis axis, AxisSection section)
        {
            this.axis = axis;
            this.section = section;
        }

        #endregion
        #region Properties

        public AxisSection Section
        {
            get
            {
                return this.section;
            }
        }

        public Axis Axis
        {
            get
            {
                return this.axis;
            }

        }

        #endregion
    }

    #endregion
}
