using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// A docked bar's question for its best size (BarEvent.BestSize): the whole area and the size
	/// available on its dock side; the bar answers in size.
	/// </summary>
	public sealed class BarBestSize
	{
		public Rectangle rTotal;
		public DockArea nDockPos;
		public DockArea nCurrDockPos;
		public Size size;
		public Size sizeAvail;
		public IGraphicsEx gx;
		public bool printing;
	}
}
