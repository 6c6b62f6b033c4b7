using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	internal sealed partial class MarkPainter
	{
		/// <summary>The colour of the chart round the plot area.</summary>
		private Color BackColor
		{
			get
			{
				if (!IsStyle(ChartStyles.Monochrome))
					return ((IAmbientDisplay)uc).GetElementColor(ElementColor.Background);
				return Color.White;
			}
		}

		/// <summary>The colour of the plot area.</summary>
		public override Color InsideColor
		{
			get
			{
				if (!IsStyle(ChartStyles.Monochrome))
					return uc.PlotAreaColor;
				return Color.White;
			}
		}
	}
}
