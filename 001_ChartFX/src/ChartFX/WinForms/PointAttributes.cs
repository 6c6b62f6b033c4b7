using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The look of one point (or of the points a condition picks). Only the values set on it are
	/// its own (AttributesBase.multiMaskSet records them); the rest are read from the chart's global
	/// attributes, and Apply lays the values set here over the attributes a point is drawn with.
	/// </summary>
	public class PointAttributes
	{
		internal AttributesBase store = new AttributesBase();
		IAmbient ambient;
		int series = -1;
		int point = -1;
		BorderAttributes border;
		LineAttributes line;
		PointLabelAttributes pointLabels;

		public PointAttributes()
		{
		}

		internal PointAttributes(IAmbient ambient, int series)
		{
			this.ambient = ambient;
			this.series = series;
		}

		internal IAmbient Ambient
		{
			get { return ambient; }
			set { ambient = value; }
		}

		public int Series
		{
			get { return series; }
			set { series = value; }
		}

		public int Point
		{
			get { return point; }
			set { point = value; }
		}

		internal bool IsSet(AttributeCode attributeCode)
		{
			return (store.multiMaskSet & AttributesBase.AttributeCodeToMultiFlag(attributeCode)) != 0;
		}

		/// <summary>
		/// With fallback false only the value stored here is returned; with fallback true a value
		/// not set here comes from the chart's global attributes.
		/// </summary>
		protected internal virtual object GetAttribute(AttributeCode attributeCode, bool fallback)
		{
			if (!fallback)
				return store.GetAttribute(attributeCode);
			return ResolveAttribute(attributeCode, series, point, this);
		}

		/// <summary>
		/// The general resolution path for the point (series, point) asked for by requester: the
		/// requester's own value, then the value set on the series, then the chart's global one.
		/// </summary>
		internal object ResolveAttribute(AttributeCode attributeCode, int series, int point, object requester)
		{
			PointAttributes own = requester as PointAttributes;
			if (own != null && own.IsSet(attributeCode))
				return own.GetAttribute(attributeCode, false);
			Chart chart = ambient as Chart;
			if (chart != null && series >= 0)
			{
				SeriesAttributes seriesAttributes = chart.Series.GetSeriesAt(series);
				if (seriesAttributes != null && seriesAttributes != own && seriesAttributes.IsSet(attributeCode))
					return seriesAttributes.GetAttribute(attributeCode, false);
			}
			AttributesBase global = ambient != null ? ambient.GlobalAttributes : null;
			if (global != null)
				return global.GetAttribute(attributeCode);
			return (own ?? this).GetAttribute(attributeCode, false);
		}

		protected internal virtual bool SetAttribute(AttributeCode attributeCode, object attributeValue)
		{
			store.SetAttribute(attributeCode, attributeValue);
			Invalidate(RepaintFlags.Chart | RepaintFlags.Legend);
			return true;
		}

		internal void Invalidate(RepaintFlags flags)
		{
			if (ambient != null)
				ambient.Repaint(flags);
		}

		/// <summary>Drops a value set here; true when there was one.</summary>
		internal bool RemoveAttribute(AttributeCode attributeCode)
		{
			MultiFlag flag = AttributesBase.AttributeCodeToMultiFlag(attributeCode);
			if ((store.multiMaskSet & flag) == 0)
				return false;
			store.multiMaskSet &= ~flag;
			return true;
		}

		/// <summary>Copies every value set here onto attrs; true when any was copied.</summary>
		internal bool Apply(AttributesBase attrs)
		{
			bool applied = false;
			foreach (AttributeCode attributeCode in Enum.GetValues(typeof(AttributeCode)))
			{
				if (attributeCode == AttributeCode.Tag || attributeCode == AttributeCode.DelayedMultiMask || !IsSet(attributeCode))
					continue;
				object value = store.GetAttribute(attributeCode);
				if (attributeCode == AttributeCode.Pattern)
					value = (short)(HatchStyle)value;
				attrs.SetAttribute(attributeCode, value);
				applied = true;
			}
			return applied;
		}

		// The attributes a point writes, in the order they are written and read back.
		static readonly AttributeCode[] SerializedCodes = new AttributeCode[]
		{
			AttributeCode.Color, AttributeCode.AlternateColor, AttributeCode.Pattern, AttributeCode.Text,
			AttributeCode.Visible, AttributeCode.MarkerShape, AttributeCode.MarkerSize, AttributeCode.FillMode,
			AttributeCode.Border_Color, AttributeCode.Border_Width, AttributeCode.Border_Style,
			AttributeCode.Line_Width, AttributeCode.Line_Style, AttributeCode.PointLabels_Visible,
		};

		/// <summary>
		/// Writes (saving true) or reads the point's attributes under their code names; a value read
		/// back that differs from the default counts as set on this object.
		/// </summary>
		protected void SerializeAttributes(bool saving, IPersistBase persist)
		{
			AttributesBase defaults = new AttributesBase();
			foreach (AttributeCode attributeCode in SerializedCodes)
			{
				string name = attributeCode.ToString();
				object value = store.GetAttribute(attributeCode);
				object defaultValue = defaults.GetAttribute(attributeCode);
				if (value is Color)
				{
					Color color = (Color)value;
					persist.Serialize(name, ref color);
					value = color;
				}
				else if (value is bool)
				{
					bool flag = (bool)value;
					persist.Serialize(name, ref flag, (bool)defaultValue);
					value = flag;
				}
				else if (value is short)
				{
					short number = (short)value;
					persist.Serialize(name, ref number, (short)defaultValue);
					value = number;
				}
				else if (value is Enum)
					value = persist.Serialize(name, (Enum)value, (Enum)defaultValue);
				else
				{
					string text = (string)value;
					persist.Serialize(name, ref text);
					value = text;
				}
				if (!saving && !Equals(value, defaultValue))
					store.SetAttribute(attributeCode, attributeCode == AttributeCode.Pattern ? (object)(short)(HatchStyle)value : value);
			}
		}

		public Color Color
		{
			get { return (Color)GetAttribute(AttributeCode.Color, true); }
			set { SetAttribute(AttributeCode.Color, value); }
		}

		public Color AlternateColor
		{
			get { return (Color)GetAttribute(AttributeCode.AlternateColor, true); }
			set { SetAttribute(AttributeCode.AlternateColor, value); }
		}

		public HatchStyle Pattern
		{
			get { return (HatchStyle)GetAttribute(AttributeCode.Pattern, true); }
			set { SetAttribute(AttributeCode.Pattern, (short)value); }
		}

		public string Text
		{
			get { return (string)GetAttribute(AttributeCode.Text, true); }
			set { SetAttribute(AttributeCode.Text, value); }
		}

		public bool Visible
		{
			get { return (bool)GetAttribute(AttributeCode.Visible, true); }
			set { SetAttribute(AttributeCode.Visible, value); }
		}

		public MarkerShape MarkerShape
		{
			get { return (MarkerShape)GetAttribute(AttributeCode.MarkerShape, true); }
			set { SetAttribute(AttributeCode.MarkerShape, value); }
		}

		public short MarkerSize
		{
			get { return (short)GetAttribute(AttributeCode.MarkerSize, true); }
			set { SetAttribute(AttributeCode.MarkerSize, value); }
		}

		public FillMode FillMode
		{
			get { return (FillMode)GetAttribute(AttributeCode.FillMode, true); }
			set { SetAttribute(AttributeCode.FillMode, value); }
		}

		// The designer writes a value only where it was set here.
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeColor()
		{
			return IsSet(AttributeCode.Color);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeAlternateColor()
		{
			return IsSet(AttributeCode.AlternateColor);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializePattern()
		{
			return IsSet(AttributeCode.Pattern);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeMarkerShape()
		{
			return IsSet(AttributeCode.MarkerShape);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeMarkerSize()
		{
			return IsSet(AttributeCode.MarkerSize);
		}

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public virtual bool ShouldSerializeFillMode()
		{
			return IsSet(AttributeCode.FillMode);
		}

		public BorderAttributes Border
		{
			get { return border ?? (border = new BorderAttributes(this)); }
		}

		public LineAttributes Line
		{
			get { return line ?? (line = new LineAttributes(this)); }
		}

		public PointLabelAttributes PointLabels
		{
			get { return pointLabels ?? (pointLabels = new PointLabelAttributes(this)); }
		}
	}

	/// <summary>The border part of a point's attributes (the Border_ codes).</summary>
	public sealed class BorderAttributes
	{
		readonly PointAttributes owner;

		internal BorderAttributes(PointAttributes owner)
		{
			this.owner = owner;
		}

		public Color Color
		{
			get { return (Color)owner.GetAttribute(AttributeCode.Border_Color, true); }
			set { owner.SetAttribute(AttributeCode.Border_Color, value); }
		}

		public short Width
		{
			get { return (short)owner.GetAttribute(AttributeCode.Border_Width, true); }
			set { owner.SetAttribute(AttributeCode.Border_Width, value); }
		}

		public DashStyle Style
		{
			get { return (DashStyle)owner.GetAttribute(AttributeCode.Border_Style, true); }
			set { owner.SetAttribute(AttributeCode.Border_Style, value); }
		}

		public BorderEffect Effect
		{
			get { return (BorderEffect)owner.GetAttribute(AttributeCode.Border_Effect, true); }
			set { owner.SetAttribute(AttributeCode.Border_Effect, value); }
		}

		public bool Visible
		{
			get { return (bool)owner.GetAttribute(AttributeCode.Border_Visible, true); }
			set { owner.SetAttribute(AttributeCode.Border_Visible, value); }
		}

		public bool UseForLines
		{
			get { return (bool)owner.GetAttribute(AttributeCode.Border_UseForLines, true); }
			set { owner.SetAttribute(AttributeCode.Border_UseForLines, value); }
		}

		public bool BetweenSegments
		{
			get { return (bool)owner.GetAttribute(AttributeCode.Border_BetweenSegments, true); }
			set { owner.SetAttribute(AttributeCode.Border_BetweenSegments, value); }
		}
	}

	/// <summary>The line part of a point's attributes (the Line_ codes).</summary>
	public sealed class LineAttributes
	{
		readonly PointAttributes owner;

		internal LineAttributes(PointAttributes owner)
		{
			this.owner = owner;
		}

		public short Width
		{
			get { return (short)owner.GetAttribute(AttributeCode.Line_Width, true); }
			set { owner.SetAttribute(AttributeCode.Line_Width, value); }
		}

		public DashStyle Style
		{
			get { return (DashStyle)owner.GetAttribute(AttributeCode.Line_Style, true); }
			set { owner.SetAttribute(AttributeCode.Line_Style, value); }
		}
	}

	/// <summary>The point label part of a point's attributes (the PointLabels_ codes).</summary>
	public sealed class PointLabelAttributes
	{
		readonly PointAttributes owner;

		internal PointLabelAttributes(PointAttributes owner)
		{
			this.owner = owner;
		}

		public bool Visible
		{
			get { return (bool)owner.GetAttribute(AttributeCode.PointLabels_Visible, true); }
			set { owner.SetAttribute(AttributeCode.PointLabels_Visible, value); }
		}

		public Font Font
		{
			get { return (Font)owner.GetAttribute(AttributeCode.PointLabels_Font, true); }
			set { owner.SetAttribute(AttributeCode.PointLabels_Font, value); }
		}
	}
}
