using System.Drawing;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter
	{
		private partial class PaneEnumerator
		{
			// The pane being visited (its index, the pane and its inner bounds) out of the panes of the
			// collection, laid out by the scale.
			private int m_paneIndex;
			private int m_paneCount;
			private Rectangle m_bounds;
			private Pane m_pane;
			private PaneCollection m_paneCollection;
			private ChartFX.WinForms.Internal.ScaleInfoBase m_paneScale;
		}
	}
}
