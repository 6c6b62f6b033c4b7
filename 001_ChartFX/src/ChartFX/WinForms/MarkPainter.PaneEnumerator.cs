using System.Drawing;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter
	{
		private partial class PaneEnumerator
		{
			// The pane being visited (vc its index, ve the pane, vd its inner bounds) out of vf panes of the
			// collection vg, laid out by the scale vh.
			private int vc;
			private int vf;
			private Rectangle vd;
			private Pane ve;
			private PaneCollection vg;
			private ChartFX.WinForms.Internal.ScaleInfoBase vh;
		}
	}
}
