using System;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>The titles of the chart (or of a docked bar), each docked on a side; titles on the same side stack
	/// in order.</summary>
	public sealed class TitleCollection : RequiresAmbientCollection
	{
		public TitleCollection() : this(null)
		{
		}

		internal TitleCollection(IAmbient ambient)
			: base(ambient, true, RepaintFlags.TITLES)
		{
		}

		protected override object NewItem()
		{
			return new TitleDockable();
		}

		public new Title this[int index]
		{
			get { return (Title)base[index]; }
		}

		public void Add(Title title)
		{
			base.Add(title);
		}

		public void AddRange(Title[] titles)
		{
			base.AddRange(titles);
		}

		/// <summary>The first title docked on the side that has all the flags, or null.</summary>
		internal Title Get(DockArea dock, TitleFlags flags)
		{
			foreach (Title title in this)
				if (title.Dock == dock && (title.Flags & flags) == flags)
					return title;
			return null;
		}

		/// <summary>Lays the titles out on their sides of rect, which loses the room they take; returns the widest.</summary>
		internal int Measure(IGraphicsEx gx, RepaintFlags flags, ref Rectangle rect)
		{
			int width = 0;
			foreach (Title title in this)
				title.UpdateLayout(gx, flags, ref rect, ref width);
			return width;
		}

		/// <summary>Paints each title in the rectangle of its side (indexed by dock), stacking titles on a side.</summary>
		internal void Paint(MarkPainter painter, Rectangle[] rects)
		{
			bool design = Ambient != null && Ambient.DesignMode;
			foreach (Title title in this)
			{
				Rectangle rect = Rectangle.Empty;
				title.DrawWithHighlight(painter, rects, ref rect, design, HighlightState.Normal);
			}
		}

		/// <summary>The first title whose band holds the painter's detection point, or null.</summary>
		internal IUIObject HitTest(MarkPainter painter, Rectangle[] rects)
		{
			foreach (Title title in this)
			{
				Rectangle rect = Rectangle.Empty;
				title.DrawWithHighlight(painter, rects, ref rect, false, HighlightState.Normal);
				if (painter.DetectCheck())
					return title;
			}
			return null;
		}
	}
}
