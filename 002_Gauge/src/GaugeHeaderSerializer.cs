using System.Drawing;

/// <summary>Marks on the gauge's drawing surface.</summary>
internal static class GaugeHeaderSerializer
{
	/// <summary>Draws a cross of the given width centred on the point.</summary>
	public static void DrawCross(ChartFX.WinForms.Internal.IGraphicsEx graphics, PointF location, float crossWidth, Color color)
	{
		float half = crossWidth / 2f;
		using (Pen pen = new Pen(color, crossWidth / 10f))
		{
			graphics.DrawLine(pen, location.X - half, location.Y, location.X + half, location.Y);
			graphics.DrawLine(pen, location.X, location.Y - half, location.X, location.Y + half);
		}
	}
}
