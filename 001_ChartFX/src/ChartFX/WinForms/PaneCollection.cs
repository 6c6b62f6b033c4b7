using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>The panes of the chart, one above the other, each with its Y axes; the first pane always stays.</summary>
	public sealed class PaneCollection : RequiresAmbientCollection
	{
		internal PaneCollection(IAmbient ambient)
			: base(ambient, true, RepaintFlags.All)
		{
			Add(new Pane(ambient));
		}

		protected override object NewItem()
		{
			return new Pane(Ambient);
		}

		public new Pane this[int index]
		{
			get { return (Pane)base[index]; }
		}

		public override void RemoveAt(int index)
		{
			if (index != 0)
				base.RemoveAt(index);
		}

		public override void Clear()
		{
			object first = base[0];
			base.Clear();
			Add(first);
		}

		/// <summary>The first pane, in order, whose parts are at the point.</summary>
		internal IUIObject HitTest(MarkPainter painter, Rectangle[] clipRects, int x, int y, bool skipInside)
		{
			foreach (Pane pane in this)
			{
				IUIObject hit = pane.HitTest(painter, clipRects, x, y, skipInside);
				if (hit != null)
					return hit;
			}
			return null;
		}

		/// <summary>Paints every pane's background with the adornment, and its axes when asked.</summary>
		internal void PaintPanes(MarkPainter painter, IAdornment adornment, bool paintAxes)
		{
			foreach (Pane pane in this)
				pane.PaintPane(painter, adornment, paintAxes);
		}

		/// <summary>The axis parts the panes' axes paint in this pass, combined.</summary>
		internal AxisPaint ResolveAxisPaint(MarkPainter painter, Rectangle[] clipRects, AxisPaint axisPaint)
		{
			AxisPaint result = AxisPaint.None;
			foreach (Pane pane in this)
				result |= pane.ResolveAxisPaint(painter, clipRects, axisPaint);
			return result;
		}
	}
}
