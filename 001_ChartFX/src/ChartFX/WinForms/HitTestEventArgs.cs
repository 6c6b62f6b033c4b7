using System;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>A series and a point of it, as a hit on a marker or a legend item names them.</summary>
	public class SeriesPointIndex
	{
		public int series;
		public int point;
		// True for a hit between two points rather than on one.
		public bool inBetween;

		public SeriesPointIndex(int series, int point)
		{
			this.series = series;
			this.point = point;
		}
	}

	/// <summary>
	/// A mouse event on the chart with what lies under the mouse: the element hit, its kind, and the series and
	/// point when it is a data point (-1 otherwise). A handler sets Handled to stop the chart's own handling.
	/// </summary>
	public class HitTestEventArgs : MouseEventArgs
	{
		private readonly object sender;
		private readonly object hit;
		private readonly HitType hitType = HitType.Background;
		private readonly int series = -1;
		private readonly int point = -1;

		public HitTestEventArgs(MouseEventArgs e, object sender, object hit)
			: base(e.Button, e.Clicks, e.X, e.Y, e.Delta)
		{
			this.sender = sender;
			this.hit = hit;
			IHitTestElement element = hit as IHitTestElement;
			if (element == null)
				return;
			hitType = element.HitType;
			SeriesPointIndex index = element.ContextData as SeriesPointIndex;
			if (index != null)
			{
				series = index.series;
				point = index.point;
			}
		}

		/// <summary>The control the mouse event came from.</summary>
		public object Sender
		{
			get { return sender; }
		}

		/// <summary>The chart element under the mouse, or null.</summary>
		public object Object
		{
			get { return hit; }
		}

		public HitType HitType
		{
			get { return hitType; }
		}

		public int Series
		{
			get { return series; }
		}

		public int Point
		{
			get { return point; }
		}

		public bool Handled { get; set; }
	}
}
