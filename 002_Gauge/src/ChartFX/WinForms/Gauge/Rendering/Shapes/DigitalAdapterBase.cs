using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Gauge.Globalization;
using ChartFX.WinForms.Gauge.Shapes.Core;

namespace ChartFX.WinForms.Gauge.Rendering.Shapes
{
	/// <summary>
	/// Draws digital characters by their segments in a cell one unit wide and CharacterHeight high, top
	/// at 0 and Y down: lit segments in the appearance's colour (as bars unless the kind of display draws them otherwise), the others at its off-digit
	/// transparency. Dots, commas and colons are separators drawn between cells.
	/// </summary>
	internal abstract class DigitalAdapterBase : IDigitalAdapter
	{
		protected const float Height = 1.7f;

		protected const float Thickness = 0.14f;

		private readonly DigitalAppearance owner;

		protected DigitalAdapterBase(DigitalAppearance owner)
		{
			this.owner = owner;
		}

		protected DigitalAppearance Owner
		{
			get { return this.owner; }
		}

		public float CharacterHeight()
		{
			return Height;
		}

		public CharacterSets SupportedCharacters
		{
			get { return this.owner.Mapping.CharacterSet; }
		}

		public bool Supports(char character)
		{
			return this.owner.Mapping[character] != null || this.TreatAsSeparator(character);
		}

		public bool TreatAsSeparator(char character)
		{
			return character == '.' || character == ',' || character == ':';
		}

		/// <summary>The separator as dots centred on the node's origin: one at the foot, or two for a colon.</summary>
		public ContainerNode GetSeparator(char character)
		{
			ContainerNode node = new ContainerNode();
			Color color = this.owner.AppliedColorImpl;
			float size = Thickness * 1.2f;
			this.AddDot(node, new PointF(0f, Height - size / 2f), size, color);
			if (character == ':')
			{
				this.AddDot(node, new PointF(0f, Height * 0.3f), size, color);
				this.AddDot(node, new PointF(0f, Height * 0.7f), size, color);
				node.RenderingItems.RemoveAt(0);
			}
			return node;
		}

		private void AddDot(ContainerNode node, PointF center, float size, Color color)
		{
			GraphicsPath path = new GraphicsPath();
			path.AddEllipse(center.X - size / 2f, center.Y - size / 2f, size, size);
			node.AddNode(new FilledPath(path, color, color.A));
		}

		/// <summary>The character's cell; a character the style cannot show is an unlit cell.</summary>
		public ContainerNode GetDigit(char character)
		{
			ContainerNode node = new ContainerNode();
			SegmentGlyph glyph = this.owner.Mapping[character];
			Color on = this.owner.AppliedColorImpl;
			Color off = Color.FromArgb(this.owner.OffDigitTransparency, on);
			for (int segment = 0; segment < SegmentGlyph.SegmentCount; segment++)
			{
				bool lit = glyph != null && glyph.IsLit(segment);
				if (!this.HasSegment(segment) || (!lit && off.A == 0))
				{
					continue;
				}
				this.AddSegment(node, segment, lit ? on : off);
			}
			return node;
		}

		/// <summary>Whether the style's mapping draws the segment: seven segments have no diagonals or centre bars.</summary>
		protected bool HasSegment(int segment)
		{
			return segment < 8 || this.owner.Mapping.CharacterSet == CharacterSets.All;
		}

		protected virtual void AddSegment(ContainerNode node, int segment, Color color)
		{
			PointF[] line = GetSegmentLine(segment);
			GraphicsPath path = new GraphicsPath();
			float dx = line[1].X - line[0].X;
			float dy = line[1].Y - line[0].Y;
			float length = (float)System.Math.Sqrt(dx * dx + dy * dy);
			float nx = -dy / length * Thickness / 2f;
			float ny = dx / length * Thickness / 2f;
			path.AddPolygon(new PointF[] { new PointF(line[0].X + nx, line[0].Y + ny), new PointF(line[1].X + nx, line[1].Y + ny), new PointF(line[1].X - nx, line[1].Y - ny), new PointF(line[0].X - nx, line[0].Y - ny) });
			node.AddNode(new FilledPath(path, color, color.A));
		}

		/// <summary>The middle line of a segment, ends kept apart from the segments they meet.</summary>
		protected static PointF[] GetSegmentLine(int segment)
		{
			float t = Thickness;
			float h = Height;
			float m = h / 2f;
			switch (segment)
			{
				case 0: return new PointF[] { new PointF(t, t / 2f), new PointF(1f - t, t / 2f) };
				case 1: return new PointF[] { new PointF(1f - t / 2f, t), new PointF(1f - t / 2f, m - t / 2f) };
				case 2: return new PointF[] { new PointF(1f - t / 2f, m + t / 2f), new PointF(1f - t / 2f, h - t) };
				case 3: return new PointF[] { new PointF(t, h - t / 2f), new PointF(1f - t, h - t / 2f) };
				case 4: return new PointF[] { new PointF(t / 2f, m + t / 2f), new PointF(t / 2f, h - t) };
				case 5: return new PointF[] { new PointF(t / 2f, t), new PointF(t / 2f, m - t / 2f) };
				case 6: return new PointF[] { new PointF(t, m), new PointF(0.5f - t / 4f, m) };
				case 7: return new PointF[] { new PointF(0.5f + t / 4f, m), new PointF(1f - t, m) };
				case 8: return new PointF[] { new PointF(t * 1.5f, t * 1.5f), new PointF(0.5f - t / 2f, m - t) };
				case 9: return new PointF[] { new PointF(0.5f, t), new PointF(0.5f, m - t / 2f) };
				case 10: return new PointF[] { new PointF(1f - t * 1.5f, t * 1.5f), new PointF(0.5f + t / 2f, m - t) };
				case 11: return new PointF[] { new PointF(0.5f - t / 2f, m + t), new PointF(t * 1.5f, h - t * 1.5f) };
				case 12: return new PointF[] { new PointF(0.5f, m + t / 2f), new PointF(0.5f, h - t) };
				default: return new PointF[] { new PointF(0.5f + t / 2f, m + t), new PointF(1f - t * 1.5f, h - t * 1.5f) };
			}
		}
	}
}
