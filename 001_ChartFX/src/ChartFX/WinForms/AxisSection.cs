using System;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	/// <summary>
	/// A range of an axis, from From to To, painted with its own back colour across the plot area and
	/// drawing the grid lines and labels that fall inside it with its own grids and text colour.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class AxisSection : AxisSectionBase, IPersistable, IRequiresAmbient, IRequiresIndex, IUIObject
	{
		private double from;
		private double to;
		private Color backColor;
		private int series = -1;
		private int index;
		private Axis axis;

		// Set when the last detection pass found this section under the point.
		internal bool hitDetected;

		public AxisSection()
		{
		}

		public AxisSection(double from, double to, Color backColor) : this()
		{
			this.from = from;
			this.to = to;
			this.backColor = backColor;
		}

		/// <summary>The axis value where the section starts.</summary>
		[DefaultValue(0.0)]
		public double From
		{
			get { return from; }
			set
			{
				from = value;
				Repaint();
			}
		}

		/// <summary>The axis value where the section ends (inclusive).</summary>
		[DefaultValue(0.0)]
		public double To
		{
			get { return to; }
			set
			{
				to = value;
				Repaint();
			}
		}

		/// <summary>The colour the range is filled with; empty leaves the plot area as it is.</summary>
		public Color BackColor
		{
			get { return backColor; }
			set
			{
				backColor = value;
				Repaint();
			}
		}

		/// <summary>The series the section belongs to when highlighting (-1: none, -3: never dimmed).</summary>
		[DefaultValue(-1)]
		public int Series
		{
			get { return series; }
			set { series = value; }
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public Axis Axis
		{
			get { return axis; }
		}

		internal void SetAxis(Axis axis)
		{
			this.axis = axis;
		}

		/// <summary>The highlight states of the section's band and of its text in this paint.</summary>
		internal void GetPaintInfo(MarkPainter painter, out HighlightState sectionState, out HighlightState textState)
		{
			sectionState = textState = HighlightState.Normal;
			if (!painter.IsHighlightActive)
				return;
			AxisSectionTest test = new AxisSectionTest(axis, this);
			sectionState = painter.m_highlightManager.GetState(HighlightType.AxisSection, test);
			textState = painter.m_highlightManager.GetState(HighlightType.AxisSectionText, test);
		}

		/// <summary>Fills the section's range of the axis with its back colour, dimmed as the state says.</summary>
		internal void PaintSection(MarkPainter painter, Axis axis, HighlightState state)
		{
			if (backColor.IsEmpty || backColor.A == 0)
				return;
			Color color = painter.GetStateColor(backColor, state);
			IGraphicsEx gx = painter.m_gx;
			object currentObject = gx.CurrentObject;
			gx.CurrentObject = this;
			using (Brush brush = new SolidBrush(color))
				painter.FillAxisRange(brush, color, from, to, axis);
			gx.CurrentObject = currentObject;
		}

		/// <summary>
		/// Replaces the grid and label attributes of the axis with the section's while the axis scan is
		/// inside the section; the pen made here is disposed when the collection restores the axis's.
		/// </summary>
		internal void ApplyAttributes(MarkPainter painter, bool major, ref SectionAttributes attributes)
		{
			HighlightState sectionState, textState;
			GetPaintInfo(painter, out sectionState, out textState);
			bool showGrid = attributes.showGrid;
			attributes.ReadGridInfo(painter, major ? Grids.Major : Grids.Minor, sectionState);
			// The axis decided already whether grid lines show in this pass (detecting, back or front).
			attributes.showGrid = showGrid && attributes.showGrid;
			attributes.interlaced = Grids.Interlaced;
			attributes.colorInterlaced = painter.GetStateColor(Grids.InterlacedColor, sectionState);
			if (attributes.textDrawer != null)
				attributes.textDrawer.Color = painter.GetStateColor(TextColor, textState);
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			SetAmbient(ambient);
		}

		void IRequiresIndex.SetIndex(int index)
		{
			this.index = index;
		}

		void IPersistable.Serialize(bool saving, IPersistBase ps)
		{
			FileContents fc = (FileContents)ps.FileContents;
			if ((fc & FileContents.Scale) != 0)
			{
				ps.Serialize("From", ref from, 0.0);
				ps.Serialize("To", ref to, 0.0);
			}
			if ((fc & FileContents.General) != 0)
				ps.Serialize("Series", ref series, -1);
			if ((fc & FileContents.ColorsAndStyles) != 0)
			{
				ps.Serialize("BackColor", ref backColor);
				SerializeSectionBase(ps);
			}
		}

		#region IUIObject

		HitType IHitTestElement.HitType
		{
			get { return HitType.Default; }
		}

		object IHitTestElement.ContextData
		{
			get { return index; }
		}

		int IUIObject.GetCommandMenu()
		{
			return -1;
		}

		void IUIObject.OnCommandEvent(object sender, CommandsEventArgs e, ref bool refresh)
		{
			OnCommonCommand(sender, e);
		}

		object IUIObject.GetValue(UIValue value)
		{
			switch (value)
			{
				case UIValue.Background:
					return backColor;
				case UIValue.Foreground:
					return TextColor;
			}
			return null;
		}

		bool IUIObject.MouseTrack(int x, int y)
		{
			return false;
		}

		string IUIObject.GetString(UIString value)
		{
			if (value == UIString.Name)
				return ToString();
			return null;
		}

		#endregion

		public override string ToString()
		{
			return string.Format(System.Globalization.CultureInfo.CurrentCulture, "Section {0} - {1}", from, to);
		}
	}
}
