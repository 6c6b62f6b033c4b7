using System.Drawing;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge.Rendering.Shapes
{
	/// <summary>
	/// Draws digital characters as a dot matrix: each segment of the character is shown as a row of
	/// round dots along it.
	/// </summary>
	internal sealed class LedDigitalAdapter : DigitalAdapterBase
	{
		private const int DotsPerSegment = 3;

		public LedDigitalAdapter(DigitalAppearance owner) : base(owner)
		{
		}

		protected override void AddSegment(ContainerNode node, int segment, Color color)
		{
			PointF[] line = GetSegmentLine(segment);
			for (int i = 0; i < DotsPerSegment; i++)
			{
				float f = (i + 0.5f) / DotsPerSegment;
				float x = line[0].X + (line[1].X - line[0].X) * f;
				float y = line[0].Y + (line[1].Y - line[0].Y) * f;
				GraphicsPath path = new GraphicsPath();
				path.AddEllipse(x - Thickness / 2f, y - Thickness / 2f, Thickness, Thickness);
				node.AddNode(new FilledPath(path, color, color.A));
			}
		}
	}
}
