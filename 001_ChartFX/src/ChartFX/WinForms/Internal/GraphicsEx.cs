/*
 * Defines the drawing surface the chart paints through, and one implementation of it over a GDI+
 * Graphics. Most GraphicsEx members hand their arguments straight to the wrapped Graphics,
 * narrowing double angles to float where the interface takes doubles. Smooth turns SmoothFlags
 * into the Graphics' smoothing mode and text rendering hint. CurrentObject records which chart
 * object the next drawing belongs to, and RenderToolBarCommand sets it too. The wrapped Graphics
 * must be non-null for every drawing call, and the ownsGraphics flag chosen at construction
 * decides whether Dispose releases it.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// The drawing surface the chart paints on: a Graphics, how smoothly it draws, and the chart
	/// object being painted at the moment (read by hit detection).
	/// </summary>
	public partial interface IGraphicsEx : IDisposable
	{
		Graphics Graphics { get; }
		/// <summary>
		/// GraphicsEx only stores this value; RenderToolBarCommand overwrites it.
		/// </summary>
		object CurrentObject { get; set; }
		SmoothFlags Smooth { get; set; }
		Region Clip { get; set; }
		Matrix Transform { get; set; }
		/// <summary>
		/// Save and Restore come in pairs: DrawText saves, prepends a rotation, draws, then
		/// restores, so the turn does not reach later drawing.
		/// </summary>
		GraphicsState Save();
		void Restore(GraphicsState state);
		/// <summary>
		/// With MatrixOrder.Prepend the given matrix applies before the current transform, so
		/// DrawText's translate-and-rotate works in the surface's existing coordinates.
		/// </summary>
		void MultiplyTransform(Matrix matrix, MatrixOrder order);
		/// <summary>
		/// GraphicsEx measures without a StringFormat, even when the text is later drawn with one.
		/// </summary>
		SizeF MeasureString(string text, Font font);
		float GetFontHeight(Font font);
		void DrawLine(Pen pen, int x1, int y1, int x2, int y2);
		void DrawLine(Pen pen, float x1, float y1, float x2, float y2);
		void DrawRectangle(Pen pen, Rectangle rect);
		void DrawRectangle(Pen pen, int x, int y, int width, int height);
		void DrawRectangle(Pen pen, float x, float y, float width, float height);
		void DrawEllipse(Pen pen, int x, int y, int width, int height);
		/// <summary>
		/// The two DrawArc overloads differ in angle type: the int-rectangle one takes double
		/// angles and the float-rectangle one int angles, and GraphicsEx converts both to the float
		/// that Graphics takes.
		/// </summary>
		void DrawArc(Pen pen, int x, int y, int width, int height, double startAngle, double sweepAngle);
		void DrawArc(Pen pen, float x, float y, float width, float height, int startAngle, int sweepAngle);
		void DrawCurve(Pen pen, Point[] points, int offset, int segments, float tension);
		void DrawPolygon(Pen pen, Point[] points);
		/// <summary>
		/// In GraphicsEx this does the same as DrawPolygon.
		/// </summary>
		void DrawPolygonBorder(Pen pen, Point[] points);
		void DrawPath(Pen pen, GraphicsPath path);
		void DrawString(string text, Font font, Brush brush, int x, int y, StringFormat format);
		void DrawString(string text, Font font, Brush brush, Rectangle rect, StringFormat format);
		void DrawString(string text, Font font, Brush brush, RectangleF rect, StringFormat format);
		void DrawImage(Image image, int x, int y);
		void DrawImage(Image image, RectangleF rect);
		void DrawImage(Image image, int x, int y, Rectangle sourceRect);
		void DrawImage(Image image, Rectangle destRect, int srcX, int srcY, int srcWidth, int srcHeight, GraphicsUnit unit);
		void DrawImage(Image image, Rectangle destRect, int srcX, int srcY, int srcWidth, int srcHeight, GraphicsUnit unit, ImageAttributes attributes);
		void FillRectangle(Brush brush, Rectangle rect);
		void FillRectangle(Brush brush, int x, int y, int width, int height);
		void FillRectangle(Brush brush, float x, float y, float width, float height);
		void FillEllipse(Brush brush, int x, int y, int width, int height);
		void FillPie(Brush brush, Rectangle rect, double startAngle, double sweepAngle);
		void FillPolygon(Brush brush, Point[] points);
		void FillPath(Brush brush, GraphicsPath path);
		void FillRectangles(Brush brush, Rectangle[] rects);
		GraphicsExCaps Caps { get; }
		/// <summary>
		/// GraphicsEx draws nothing here; it only marks which command the drawing that follows
		/// belongs to.
		/// </summary>
		void RenderToolBarCommand(int commandId, object item, Rectangle bounds);
	}

	/// <summary>An IGraphicsEx over a System.Drawing.Graphics; disposing it disposes the Graphics.</summary>
	public sealed class GraphicsEx : IGraphicsEx
	{
		/// <summary>
		/// Every drawing member needs this to be non-null.
		/// </summary>
		private Graphics graphics;
		// False when the Graphics is lent by its owner (a paint event), who disposes it.
		private readonly bool ownsGraphics = true;
		/// <summary>
		/// Holds a chart object set by a caller or, after RenderToolBarCommand, a toolbar item or a
		/// boxed command id.
		/// </summary>
		private object currentObject;
		/// <summary>
		/// The flags exactly as last given to Smooth; the Graphics keeps only the modes derived
		/// from them.
		/// </summary>
		private SmoothFlags smooth;

		/// <summary>
		/// This GraphicsEx owns the Graphics, and Dispose disposes it.
		/// </summary>
		public GraphicsEx(Graphics graphics)
		{
			this.graphics = graphics;
		}

		/// <summary>
		/// Pass false for a Graphics lent by a paint event, so that Dispose leaves it to its owner.
		/// </summary>
		public GraphicsEx(Graphics graphics, bool ownsGraphics)
		{
			this.graphics = graphics;
			this.ownsGraphics = ownsGraphics;
		}

		/// <summary>The Graphics drawn on; set to null to let go of a borrowed one before disposing.</summary>
		public Graphics Graphics
		{
			get { return graphics; }
			set { graphics = value; }
		}

		/// <summary>Draws the text aligned about the point, turned by angle degrees about it.</summary>
		public void DrawStringAngle(string text, Font font, Brush brush, PointF point, StringFormat format, float angle)
		{
			// Saving first lets Restore undo the translation and rotation below, whatever
			// transform the caller had set.
			GraphicsState state = graphics.Save();
			graphics.TranslateTransform(point.X, point.Y);
			// Negated because GDI+ turns clockwise on screen; an angle of 90 becomes
			// RotateTransform(-90), so the text reads upward, counter-clockwise as in DrawText.
			graphics.RotateTransform(-angle);
			// Drawn at the origin, which the translation has moved to the point, so the format's
			// alignments place the text about the point.
			graphics.DrawString(text, font, brush, 0, 0, format);
			graphics.Restore(state);
		}

		public object CurrentObject
		{
			get { return currentObject; }
			set { currentObject = value; }
		}

		/// <summary>AntiAlias smooths lines and shapes (HighQuality the better mode of it), Text smooths text, Fast draws for speed.</summary>
		public SmoothFlags Smooth
		{
			get { return smooth; }
			set
			{
				smooth = value;
				// Traced: AntiAlias with HighQuality gives HighQuality, AntiAlias alone gives
				// AntiAlias, and without AntiAlias, Fast gives HighSpeed while anything else gives
				// None.
				if ((value & SmoothFlags.AntiAlias) != 0)
					graphics.SmoothingMode = (value & SmoothFlags.HighQuality) != 0 ? SmoothingMode.HighQuality : SmoothingMode.AntiAlias;
				else
					graphics.SmoothingMode = (value & SmoothFlags.Fast) != 0 ? SmoothingMode.HighSpeed : SmoothingMode.None;
				// The text hint is chosen apart from the shape mode, so Text alone smooths text
				// while lines stay unsmoothed.
				graphics.TextRenderingHint = (value & SmoothFlags.Text) != 0 ? TextRenderingHint.AntiAlias : TextRenderingHint.SystemDefault;
			}
		}

		public Region Clip
		{
			// Graphics.Clip hands back a copy, so changing the region returned has no effect until
			// it is assigned back.
			get { return graphics.Clip; }
			set { graphics.Clip = value; }
		}

		public Matrix Transform
		{
			// Like Clip, the Graphics returns a copy of its transform; a change only takes effect
			// when the matrix is assigned back.
			get { return graphics.Transform; }
			set { graphics.Transform = value; }
		}

		public GraphicsState Save() { return graphics.Save(); }
		public void Restore(GraphicsState state) { graphics.Restore(state); }
		public void MultiplyTransform(Matrix matrix, MatrixOrder order) { graphics.MultiplyTransform(matrix, order); }
		public SizeF MeasureString(string text, Font font) { return graphics.MeasureString(text, font); }
		/// <summary>
		/// The line spacing in the Graphics' current units, so the same font can give different
		/// heights on different surfaces.
		/// </summary>
		public float GetFontHeight(Font font) { return font.GetHeight(graphics); }
		public void DrawLine(Pen pen, int x1, int y1, int x2, int y2) { graphics.DrawLine(pen, x1, y1, x2, y2); }
		public void DrawLine(Pen pen, float x1, float y1, float x2, float y2) { graphics.DrawLine(pen, x1, y1, x2, y2); }
		public void DrawRectangle(Pen pen, Rectangle rect) { graphics.DrawRectangle(pen, rect); }
		public void DrawRectangle(Pen pen, int x, int y, int width, int height) { graphics.DrawRectangle(pen, x, y, width, height); }
		public void DrawRectangle(Pen pen, float x, float y, float width, float height) { graphics.DrawRectangle(pen, x, y, width, height); }
		public void DrawEllipse(Pen pen, int x, int y, int width, int height) { graphics.DrawEllipse(pen, x, y, width, height); }
		public void DrawArc(Pen pen, int x, int y, int width, int height, double startAngle, double sweepAngle) { graphics.DrawArc(pen, x, y, width, height, (float)startAngle, (float)sweepAngle); }
		public void DrawArc(Pen pen, float x, float y, float width, float height, int startAngle, int sweepAngle) { graphics.DrawArc(pen, x, y, width, height, startAngle, sweepAngle); }
		public void DrawCurve(Pen pen, Point[] points, int offset, int segments, float tension) { graphics.DrawCurve(pen, points, offset, segments, tension); }
		public void DrawPolygon(Pen pen, Point[] points) { graphics.DrawPolygon(pen, points); }

		/// <summary>The polygon's outline, closed back to its first point.</summary>
		public void DrawPolygonBorder(Pen pen, Point[] points) { graphics.DrawPolygon(pen, points); }

		public void DrawPath(Pen pen, GraphicsPath path) { graphics.DrawPath(pen, path); }
		public void DrawString(string text, Font font, Brush brush, int x, int y, StringFormat format) { graphics.DrawString(text, font, brush, x, y, format); }
		public void DrawString(string text, Font font, Brush brush, Rectangle rect, StringFormat format) { graphics.DrawString(text, font, brush, rect, format); }
		public void DrawString(string text, Font font, Brush brush, RectangleF rect, StringFormat format) { graphics.DrawString(text, font, brush, rect, format); }
		public void DrawImage(Image image, int x, int y) { graphics.DrawImage(image, x, y); }
		public void DrawImage(Image image, RectangleF rect) { graphics.DrawImage(image, rect); }
		/// <summary>
		/// The source rectangle is in the image's pixels, and that part is drawn with its top-left
		/// corner at x, y.
		/// </summary>
		public void DrawImage(Image image, int x, int y, Rectangle sourceRect) { graphics.DrawImage(image, x, y, sourceRect, GraphicsUnit.Pixel); }
		public void DrawImage(Image image, Rectangle destRect, int srcX, int srcY, int srcWidth, int srcHeight, GraphicsUnit unit) { graphics.DrawImage(image, destRect, srcX, srcY, srcWidth, srcHeight, unit); }
		public void DrawImage(Image image, Rectangle destRect, int srcX, int srcY, int srcWidth, int srcHeight, GraphicsUnit unit, ImageAttributes attributes) { graphics.DrawImage(image, destRect, srcX, srcY, srcWidth, srcHeight, unit, attributes); }
		public void FillRectangle(Brush brush, Rectangle rect) { graphics.FillRectangle(brush, rect); }
		public void FillRectangle(Brush brush, int x, int y, int width, int height) { graphics.FillRectangle(brush, x, y, width, height); }
		public void FillRectangle(Brush brush, float x, float y, float width, float height) { graphics.FillRectangle(brush, x, y, width, height); }
		public void FillEllipse(Brush brush, int x, int y, int width, int height) { graphics.FillEllipse(brush, x, y, width, height); }
		/// <summary>
		/// The double angles are narrowed to float for GDI+, as DrawArc does.
		/// </summary>
		public void FillPie(Brush brush, Rectangle rect, double startAngle, double sweepAngle) { graphics.FillPie(brush, rect, (float)startAngle, (float)sweepAngle); }
		public void FillPolygon(Brush brush, Point[] points) { graphics.FillPolygon(brush, points); }
		public void FillPath(Brush brush, GraphicsPath path) { graphics.FillPath(brush, path); }
		public void FillRectangles(Brush brush, Rectangle[] rects) { graphics.FillRectangles(brush, rects); }

		/// <summary>GDI+ draws curves itself and clips what falls outside on either side.</summary>
		public GraphicsExCaps Caps
		{
			get { return GraphicsExCaps.ClipUp | GraphicsExCaps.ClipDown; }
		}

		/// <summary>
		/// Makes the toolbar command the object being painted, the item when one is given, else the
		/// command's id, so what is drawn next in the bounds belongs to it.
		/// </summary>
		public void RenderToolBarCommand(int commandId, object item, Rectangle bounds)
		{
			// A null item stores the id, boxed as an int: commandId 42 with no item leaves
			// CurrentObject equal to 42, so readers must expect either the item or an int.
			currentObject = item != null ? item : commandId;
		}

		public void Dispose()
		{
			// Nothing is disposed when the Graphics was lent (ownsGraphics false) or was set to
			// null through the property first.
			if (graphics != null && ownsGraphics)
				graphics.Dispose();
		}
	}
}
