using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// Draws the chart's texts (labels, titles, legends): in one colour, aligned in a rectangle or about a point,
	/// turned by an angle in tenths of a degree, on one line or broken at words.
	/// </summary>
	public sealed class DrawText : IDisposable
	{
		private Color color;
		private SolidBrush brush;
		private readonly StringFormat format;
		private readonly DrawTextStyles styles;
		private readonly int angle;

		public DrawText(Color color) : this(color, StringAlignment.Near, StringAlignment.Near)
		{
		}

		public DrawText(Color color, StringAlignment alignment, StringAlignment lineAlignment)
			: this(color, alignment, lineAlignment, DrawTextStyles.None)
		{
		}

		public DrawText(Color color, StringAlignment alignment, StringAlignment lineAlignment, DrawTextStyles styles)
			: this(color, alignment, lineAlignment, styles, 0)
		{
		}

		public DrawText(Color color, StringAlignment alignment, StringAlignment lineAlignment, DrawTextStyles styles, int angle)
			: this(color, alignment, lineAlignment, styles, angle, false)
		{
		}

		/// <param name="angle">In tenths of a degree, counter-clockwise.</param>
		/// <param name="plainRichText">True when rich text is drawn as its plain text.</param>
		public DrawText(Color color, StringAlignment alignment, StringAlignment lineAlignment, DrawTextStyles styles, int angle, bool plainRichText)
		{
			this.color = color;
			this.styles = plainRichText || (styles & (DrawTextStyles.Rtf | DrawTextStyles.RichText)) != 0 ? styles | DrawTextStyles.RichText : styles;
			this.angle = angle;
			format = new StringFormat();
			format.Alignment = alignment;
			format.LineAlignment = lineAlignment;
			if ((styles & DrawTextStyles.SingleLine) != 0 || (styles & DrawTextStyles.WordBreak) == 0)
				format.FormatFlags |= StringFormatFlags.NoWrap;
			if ((styles & DrawTextStyles.NoClipping) != 0)
				format.FormatFlags |= StringFormatFlags.NoClip;
			if ((styles & DrawTextStyles.LimitLineSpacing) != 0)
				format.FormatFlags |= StringFormatFlags.LineLimit;
		}

		public Color Color
		{
			get { return color; }
			set
			{
				color = value;
				if (brush != null)
					brush.Color = value;
			}
		}

		public StringAlignment Alignment
		{
			get { return format.Alignment; }
		}

		public StringAlignment LineAlignment
		{
			get { return format.LineAlignment; }
		}

		public StringTrimming Trimming
		{
			get { return format.Trimming; }
			set { format.Trimming = value; }
		}

		public StringFormatFlags FormatFlags
		{
			get { return format.FormatFlags; }
		}

		private Brush Brush
		{
			get
			{
				if (brush == null)
					brush = new SolidBrush(color);
				return brush;
			}
		}

		private string Prepare(string text)
		{
			if (text == null)
				return string.Empty;
			if ((styles & DrawTextStyles.RichText) != 0)
				text = RichTextToPlainText(text);
			if ((styles & DrawTextStyles.SingleLine) != 0)
				text = text.Replace("\r\n", " ").Replace('\n', ' ');
			return text;
		}

		/// <summary>Draws the text aligned in the rectangle, turned about its centre when there is an angle (a caller
		/// drawing sideways hands the rectangle turned on its side).</summary>
		public void DrawString(IGraphicsEx gx, Font font, string text, ref Rectangle rect)
		{
			text = Prepare(text);
			if (angle == 0)
			{
				gx.DrawString(text, font, Brush, rect, format);
				return;
			}
			GraphicsState state = gx.Save();
			float cx = rect.X + rect.Width / 2f;
			float cy = rect.Y + rect.Height / 2f;
			Matrix m = new Matrix();
			m.Translate(cx, cy);
			m.Rotate(-angle / 10f);
			gx.MultiplyTransform(m, MatrixOrder.Prepend);
			float w = rect.Width;
			float h = rect.Height;
			gx.DrawString(text, font, Brush, new RectangleF(-w / 2, -h / 2, w, h), format);
			gx.Restore(state);
			m.Dispose();
		}

		/// <summary>Draws in the colour given; Color.Empty draws in the text's own colour.</summary>
		public void DrawString(IGraphicsEx gx, Font font, string text, ref Rectangle rect, Color color)
		{
			if (color.IsEmpty)
			{
				DrawString(gx, font, text, ref rect);
				return;
			}
			Color old = Color;
			Color = color;
			DrawString(gx, font, text, ref rect);
			Color = old;
		}

		/// <summary>Draws the text aligned about the point, turned about it by the angle.</summary>
		public void DrawString(IGraphicsEx gx, Font font, string text, Point point)
		{
			text = Prepare(text);
			SizeF size = gx.MeasureString(text, font);
			RectangleF box = Place(point, size);
			if (angle == 0)
			{
				gx.DrawString(text, font, Brush, box, format);
				return;
			}
			GraphicsState state = gx.Save();
			Matrix m = new Matrix();
			m.Translate(point.X, point.Y);
			m.Rotate(-angle / 10f);
			gx.MultiplyTransform(m, MatrixOrder.Prepend);
			box.Offset(-point.X, -point.Y);
			gx.DrawString(text, font, Brush, box, format);
			gx.Restore(state);
			m.Dispose();
		}

		// The box of the given size that the alignments place about the point.
		private RectangleF Place(Point point, SizeF size)
		{
			float x = point.X;
			float y = point.Y;
			if (format.Alignment == StringAlignment.Center)
				x -= size.Width / 2;
			else if (format.Alignment == StringAlignment.Far)
				x -= size.Width;
			if (format.LineAlignment == StringAlignment.Center)
				y -= size.Height / 2;
			else if (format.LineAlignment == StringAlignment.Far)
				y -= size.Height;
			return new RectangleF(x, y, size.Width, size.Height);
		}

		/// <summary>The corners of the text drawn about the point (turned by the angle), and the rectangle holding them.</summary>
		public Point[] GetTextBounds(IGraphicsEx gx, Font font, string text, Point point, out Rectangle bounds)
		{
			SizeF size = gx.MeasureString(Prepare(text), font);
			RectangleF box = Place(point, size);
			PointF[] corners =
			{
				new PointF(box.Left, box.Top), new PointF(box.Right, box.Top),
				new PointF(box.Right, box.Bottom), new PointF(box.Left, box.Bottom)
			};
			if (angle != 0)
			{
				using (Matrix m = new Matrix())
				{
					m.RotateAt(-angle / 10f, point);
					m.TransformPoints(corners);
				}
			}
			Point[] polygon = new Point[4];
			int left = int.MaxValue, top = int.MaxValue, right = int.MinValue, bottom = int.MinValue;
			for (int i = 0; i < 4; i++)
			{
				polygon[i] = Point.Round(corners[i]);
				left = Math.Min(left, polygon[i].X);
				top = Math.Min(top, polygon[i].Y);
				right = Math.Max(right, polygon[i].X);
				bottom = Math.Max(bottom, polygon[i].Y);
			}
			bounds = Rectangle.FromLTRB(left, top, right, bottom);
			return polygon;
		}

		/// <summary>The plain text of a rich text (RTF); any other text as it is.</summary>
		public static string RichTextToPlainText(string text)
		{
			if (text == null || !text.StartsWith("{\\rtf", StringComparison.Ordinal))
				return text;
			using (RichTextBox box = new RichTextBox())
			{
				box.Rtf = text;
				return box.Text;
			}
		}

		public void Dispose()
		{
			if (brush != null)
			{
				brush.Dispose();
				brush = null;
			}
			format.Dispose();
		}
	}
}
