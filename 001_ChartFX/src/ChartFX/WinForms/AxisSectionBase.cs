using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>Where the tick marks of a grid line sit against the axis line.</summary>
	public enum TickMark
	{
		None = 0,
		Inside = 1,
		Outside = 2,
		Cross = 3,
	}

	/// <summary>
	/// A line of the chart (an axis line, a grid line, the real-time loop marker): its colour, which follows the
	/// chart's colour for its element until one is set, width and dash style.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class Line : IPersistable
	{
		private AmbientColor color;
		private int width = 1;
		private DashStyle style = DashStyle.Solid;
		private IAmbient ambient;

		public Line(ElementColor element)
		{
			color = new AmbientColor(element);
		}

		internal Line(IAmbient ambient, ElementColor element) : this(element)
		{
			this.ambient = ambient;
		}

		internal IAmbient Ambient
		{
			get { return ambient; }
		}

		protected void SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		protected void Repaint()
		{
			if (ambient != null)
				ambient.Repaint(RepaintFlags.Repaint);
		}

		public Color Color
		{
			get { return color.Get(ambient); }
			set
			{
				color.Set(value);
				Repaint();
			}
		}

		[DefaultValue(1)]
		public int Width
		{
			get { return width; }
			set
			{
				width = value;
				Repaint();
			}
		}

		[DefaultValue(DashStyle.Solid)]
		public DashStyle Style
		{
			get { return style; }
			set
			{
				style = value;
				Repaint();
			}
		}

		/// <summary>A pen for the line, in colorOverride when that is not empty.</summary>
		public Pen CreatePen(Color colorOverride)
		{
			Pen pen = new Pen(colorOverride.IsEmpty ? Color : colorOverride, width);
			pen.DashStyle = style;
			return pen;
		}

		internal void Serialize(IPersistBase ps)
		{
			color.Serialize("Color", ps);
			ps.Serialize("Width", ref width, 1);
			style = (DashStyle)ps.Serialize("Style", style, DashStyle.Solid);
		}

		void IPersistable.Serialize(bool saving, IPersistBase ps)
		{
			Serialize(ps);
		}
	}

	/// <summary>A grid line of an axis, shown or not, with its tick marks.</summary>
	public class GridLine : Line
	{
		private bool visible;
		private TickMark tickMark;

		internal GridLine(bool visible, TickMark tickMark) : base(ElementColor.Grid)
		{
			this.visible = visible;
			this.tickMark = tickMark;
		}

		public bool Visible
		{
			get { return visible; }
			set
			{
				visible = value;
				Repaint();
			}
		}

		public TickMark TickMark
		{
			get { return tickMark; }
			set
			{
				tickMark = value;
				Repaint();
			}
		}

		internal void SetGridAmbient(IAmbient ambient)
		{
			SetAmbient(ambient);
		}
	}

	/// <summary>The grids of an axis: the major and minor grid lines and the interlaced bands between major lines.</summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class Grids
	{
		private readonly GridLine major = new GridLine(false, TickMark.Outside);
		private readonly GridLine minor = new GridLine(false, TickMark.None);
		private bool interlaced;
		private AmbientColor interlacedColor = new AmbientColor(ElementColor.Grid);
		private IAmbient ambient;

		public GridLine Major
		{
			get { return major; }
		}

		public GridLine Minor
		{
			get { return minor; }
		}

		[DefaultValue(false)]
		public bool Interlaced
		{
			get { return interlaced; }
			set
			{
				interlaced = value;
				if (ambient != null)
					ambient.Repaint(RepaintFlags.Repaint);
			}
		}

		public Color InterlacedColor
		{
			get { return interlacedColor.Get(ambient); }
			set
			{
				interlacedColor.Set(value);
				if (ambient != null)
					ambient.Repaint(RepaintFlags.Repaint);
			}
		}

		internal void SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
			major.SetGridAmbient(ambient);
			minor.SetGridAmbient(ambient);
		}

		internal void Serialize(IPersistBase ps)
		{
			if (ps.OpenElement("Major"))
			{
				SerializeGrid(ps, major);
				ps.CloseElement();
			}
			if (ps.OpenElement("Minor"))
			{
				SerializeGrid(ps, minor);
				ps.CloseElement();
			}
			ps.Serialize("Interlaced", ref interlaced, false);
			interlacedColor.Serialize("InterlacedColor", ps);
		}

		private static void SerializeGrid(IPersistBase ps, GridLine grid)
		{
			bool visible = grid.Visible;
			ps.Serialize("Visible", ref visible, false);
			grid.Visible = visible;
			grid.TickMark = (TickMark)ps.Serialize("TickMark", grid.TickMark, grid.TickMark);
			grid.Serialize(ps);
		}
	}

	/// <summary>
	/// What an axis and the sections of an axis share: the chart they belong to, their grids and text colour, the
	/// repaint they ask for when changed, and the commands of their context menu that concern these.
	/// </summary>
	public abstract class AxisSectionBase
	{
		private IAmbient ambient;
		private readonly Grids grids = new Grids();
		private AmbientColor textColor = new AmbientColor(ElementColor.AxisText);
		// While above zero, changes are kept without recalculating or repainting.
		private int repaintDisable;

		internal IAmbient Ambient
		{
			get { return ambient; }
		}

		internal int RepaintDisable
		{
			get { return repaintDisable; }
			set { repaintDisable = value; }
		}

		protected void SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
			grids.SetAmbient(ambient);
		}

		protected void Repaint(RepaintFlags flags)
		{
			if (ambient != null && repaintDisable == 0)
				ambient.Repaint(flags);
		}

		protected void Repaint()
		{
			Repaint(RepaintFlags.Repaint);
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public Grids Grids
		{
			get { return grids; }
		}

		public Color TextColor
		{
			get { return textColor.Get(ambient); }
			set
			{
				textColor.Set(value);
				Repaint(RepaintFlags.Repaint);
			}
		}

		protected void SerializeSectionBase(IPersistBase ps)
		{
			textColor.Serialize("TextColor", ps);
			if (ps.OpenElement("Grids"))
			{
				grids.Serialize(ps);
				ps.CloseElement();
			}
		}

		/// <summary>The context menu commands an axis leaves to its base: the major grid and the text colour.</summary>
		internal void OnCommonCommand(object sender, CommandsEventArgs args)
		{
			switch ((CommandId)args.nID)
			{
				case CommandId.AxisGrid:
					grids.Major.Visible = !grids.Major.Visible;
					break;
				case CommandId.TextColor:
					if (ambient != null)
						TextColor = Color.FromArgb(TextColor.A, ambient.GetPaletteColor(args.nID2));
					break;
				default:
					args.bContinue = true;
					break;
			}
		}
	}
}
