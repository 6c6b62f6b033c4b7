/*
 * Draws a string in black Arial, centred both ways on the origin of the current transform.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

internal sealed class TextLabel : ElementBase
{
	private readonly string text;

	private readonly float fontSize;

	public TextLabel(string nText, float fFontSize)
	{
		this.fontSize = fFontSize;
		this.text = nText;
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		GraphicsState graphicsState = graphics.Save();
		using (System.Drawing.Drawing2D.Matrix matrix = DesignerUtilities.CreateFlipYMatrix())
		{
			// Prepending applies the CreateFlipYMatrix matrix before the current transform; the
			// saved state undoes it after drawing.
			graphics.MultiplyTransform(matrix, MatrixOrder.Prepend);
			// GraphicsUnit.World makes the size follow the transform's units, so the text scales
			// with the drawing.
			using (System.Drawing.Font font = new System.Drawing.Font("Arial", this.fontSize, GraphicsUnit.World))
			{
				using (StringFormat format = new StringFormat())
				{
					format.Alignment = StringAlignment.Center;
					format.LineAlignment = StringAlignment.Center;
					graphics.DrawString(this.text, font, Brushes.Black, 0, 0, format);
				}
			}
		}
		graphics.Restore(graphicsState);
	}
}
