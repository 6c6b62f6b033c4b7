/*
 * Places text labels beside chart point anchors and, when auto-arrange is on, moves them around
 * their anchors to reduce overlaps. A drawing pass calls Reset, adds one label per point, then
 * draws. Draw measures every label, arranges them if no cached arrangement exists, and paints
 * either the arranged labels or the raw list. Each label takes one of eight positions from a fixed
 * rule table that gives its text alignment, the side of the anchor it occupies and the direction
 * of its offset. A cached arrangement survives between passes only while newly added labels keep
 * matching it one by one, and several property setters discard it and request a repaint.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	public class PointLabelOrganizer : IRequiresAmbient, IPersistable
	{
		/// <summary>
		/// Holds one label's text, style and anchor plus its mutable placement state; the original
		/// fields keep the values that the arrangement search resets to.
		/// </summary>
		private class PointLabel : IDisposable
		{
			/// <summary>
			/// Ties a text alignment pair to the side of the anchor the label sits on, and to the
			/// angle, in degrees counter-clockwise from the right, along which the offset pushes
			/// it.
			/// </summary>
			private struct PlacementRule
			{
				public StringAlignment Alignment;
				public StringAlignment LineAlignment;
				public LabelSides Sides;
				public double Angle;
				public PlacementRule(StringAlignment alignment, StringAlignment lineAlignment, LabelSides sides, double angle)
				{
					Alignment = alignment;
					LineAlignment = lineAlignment;
					Sides = sides;
					Angle = angle;
				}
			}
			/// <summary>
			/// Indexes into this table equal the PlacementIndex values, so casting between the int
			/// placement and PlacementIndex selects the same rule.
			/// </summary>
			private static PlacementRule[] Rules = new PlacementRule[]
			{
				new PlacementRule(StringAlignment.Center, StringAlignment.Far, LabelSides.Top, 90),
				new PlacementRule(StringAlignment.Center, StringAlignment.Near, LabelSides.Bottom, 270),
				new PlacementRule(StringAlignment.Near, StringAlignment.Center, LabelSides.Right, 0),
				new PlacementRule(StringAlignment.Far, StringAlignment.Center, LabelSides.Left, 180),
				new PlacementRule(StringAlignment.Far, StringAlignment.Far, LabelSides.TopLeft, 135),
				new PlacementRule(StringAlignment.Near, StringAlignment.Far, LabelSides.TopRight, 45),
				new PlacementRule(StringAlignment.Far, StringAlignment.Near, LabelSides.BottomLeft, 225),
				new PlacementRule(StringAlignment.Near, StringAlignment.Near, LabelSides.BottomRight, 315)
			};
			private bool visible;
			private Point anchor;
			private int width;
			private int height;
			private string text;
			private Brush backBrush;
			private Pen borderPen;
			private Color textColor;
			private Font font;
			/// <summary>
			/// Offset grows by one pixel each time AssignDirection finds every side blocked;
			/// originalOffset keeps the constructor value for Equals.
			/// </summary>
			private int offset;
			private int originalOffset;
			/// <summary>
			/// Placement is the current Rules index; originalPlacement is the starting point that
			/// AssignDirection and Clone return to.
			/// </summary>
			private int placement;
			private int originalPlacement;
			/// <summary>
			/// Bit mask of sides ruled out for this label; originalSides is the mask restored when
			/// a search step is abandoned or a round is saved.
			/// </summary>
			private LabelSides sides;
			private LabelSides originalSides;
			/// <summary>
			/// Picks the rule whose alignment pair matches drawText; if no pair matches, for
			/// example Center with Center, placement stays 0, which is Top. Each pair appears once
			/// in the table, so at most one rule matches.
			/// </summary>
			public PointLabel(DrawText drawText, string text, Point anchor, int offset, Font font, Brush backBrush, Pen borderPen)
			{
				this.text = text;
				this.anchor = anchor;
				this.originalOffset = (this.offset = offset);
				this.visible = true;
				this.font = font;
				this.backBrush = backBrush;
				this.borderPen = borderPen;
				this.textColor = drawText.Color;
				for (int i = 0; i < PointLabel.Rules.Length; i++)
				{
					if (PointLabel.Rules[i].Alignment == drawText.Alignment && PointLabel.Rules[i].LineAlignment == drawText.LineAlignment)
					{
						this.placement = (this.originalPlacement = i);
					}
				}
			}
			/// <summary>
			/// Disposes the brush and pen passed in by the caller; cached labels that received them
			/// through CopyStyleFrom hold the same objects.
			/// </summary>
			public void Dispose()
			{
				if (this.backBrush != null)
				{
					this.backBrush.Dispose();
				}
				if (this.borderPen != null)
				{
					this.borderPen.Dispose();
				}
			}
			/// <summary>
			/// Gives an already arranged cached label the brush and pen from the current pass while
			/// it keeps its arranged placement and offset.
			/// </summary>
			public void CopyStyleFrom(PointLabel source)
			{
				this.backBrush = source.backBrush;
				this.borderPen = source.borderPen;
			}
			/// <summary>
			/// Two labels match when anchor, text, font, constructor-time placement and offset all
			/// agree; AddLabel uses this to decide whether the cached arrangement still fits.
			/// </summary>
			public override bool Equals(object obj)
			{
				PointLabel other = obj as PointLabel;
				return other != null && this.anchor == other.anchor && this.text == other.text && this.font == other.font && this.originalPlacement == other.originalPlacement && this.originalOffset == other.originalOffset;
			}
			public override int GetHashCode()
			{
				return base.GetHashCode();
			}
			public Point GetAnchor()
			{
				return this.anchor;
			}
			public LabelSides GetSides()
			{
				return this.sides;
			}
			public void SetSides(LabelSides value)
			{
				this.originalSides = (this.sides = value);
			}
			/// <summary>
			/// Truncates the float bounds; used for containment tests, the connector point and
			/// drawing.
			/// </summary>
			public Rectangle GetBounds()
			{
				RectangleF rectangleF = this.GetBoundsF();
				return new Rectangle((int)rectangleF.Left, (int)rectangleF.Top, (int)rectangleF.Width, (int)rectangleF.Height);
			}
			/// <summary>
			/// Splits offset into dx and dy along the rule angle, then shifts the measured box so
			/// its edge nearest the anchor sits that far away. Example: Top, offset 10, width 40,
			/// height 14, anchor (100, 50) gives dx 0, dy 10, x = 100 - 20 = 80, y = 50 - 24 = 26.
			/// </summary>
			public RectangleF GetBoundsF()
			{
				double angle = PointLabel.Rules[this.placement].Angle;
				LabelSides side = PointLabel.Rules[this.placement].Sides;
				double radians = angle / 180.0 * Math.PI;
				// The casts truncate, so diagonal offsets shrink: offset 10 at 45 degrees gives dx
				// and dy of 7.
				int dx = (int)(Math.Cos(radians) * this.offset);
				int dy = (int)(Math.Sin(radians) * this.offset);
				float x = (float)this.anchor.X;
				float y = (float)this.anchor.Y;
				switch (side)
				{
				// For the left-hand sides dx is negative, so subtracting width - dx moves the box
				// a full width plus the offset to the left of the anchor.
				case LabelSides.TopLeft:
					x -= (float)(this.width - dx);
					y -= (float)(this.height + dy);
					break;
				case LabelSides.Top:
					// Rounds the half width up, so a width of 41 shifts the box 21 pixels left.
					x -= (float)((this.width + 1) / 2);
					y -= (float)(this.height + dy);
					break;
				case LabelSides.TopRight:
					x += (float)dx;
					y -= (float)(this.height + dy);
					break;
				case LabelSides.Left:
					x -= (float)(this.width - dx);
					y -= (float)((this.height + 1) / 2);
					break;
				case LabelSides.Right:
					x += (float)dx;
					y -= (float)((this.height + 1) / 2);
					break;
				// For the bottom sides dy is negative, so subtracting it moves the box below the
				// anchor.
				case LabelSides.BottomLeft:
					x -= (float)(this.width - dx);
					y -= (float)dy;
					break;
				case LabelSides.Bottom:
					x -= (float)((this.width + 1) / 2);
					y -= (float)dy;
					break;
				case LabelSides.BottomRight:
					x += (float)dx;
					y -= (float)dy;
					break;
				}
				return new RectangleF(x, y, (float)this.width, (float)this.height);
			}
			/// <summary>
			/// Returns the box edge midpoint or corner that faces the anchor, where Draw starts the
			/// connector line; an unmatched side gives Point.Empty.
			/// </summary>
			public Point GetConnectionPoint()
			{
				LabelSides side = PointLabel.Rules[this.placement].Sides;
				Rectangle rectangle = this.GetBounds();
				switch (side)
				{
				case LabelSides.Left:
					return new Point(rectangle.Right, (rectangle.Bottom + rectangle.Top + 1) / 2);
				case LabelSides.Right:
					return new Point(rectangle.Left, (rectangle.Bottom + rectangle.Top + 1) / 2);
				case LabelSides.TopLeft:
					return new Point(rectangle.Right, rectangle.Bottom);
				case LabelSides.Top:
					return new Point((rectangle.Left + rectangle.Right + 1) / 2, rectangle.Bottom);
				case LabelSides.TopRight:
					return new Point(rectangle.Left, rectangle.Bottom);
				case LabelSides.BottomLeft:
					return new Point(rectangle.Right, rectangle.Top);
				case LabelSides.Bottom:
					return new Point((rectangle.Left + rectangle.Right + 1) / 2, rectangle.Top);
				case LabelSides.BottomRight:
					return new Point(rectangle.Left, rectangle.Top);
				default:
					return Point.Empty;
				}
			}
			/// <summary>
			/// Box against box counts only when both labels are visible; each box against a 6 by 6
			/// square centred on the other anchor counts even for hidden labels, so a label must
			/// also stay off the other point's marker.
			/// </summary>
			public bool Overlaps(PointLabel other)
			{
				RectangleF bounds = this.GetBoundsF();
				RectangleF otherBounds = other.GetBoundsF();
				if (this.visible && other.visible && bounds.IntersectsWith(otherBounds))
				{
					return true;
				}
				Point thisAnchor = this.GetAnchor();
				RectangleF anchorBox = new RectangleF((float)(thisAnchor.X - 3), (float)(thisAnchor.Y - 3), 6f, 6f);
				Point otherAnchor = other.GetAnchor();
				RectangleF otherAnchorBox = new RectangleF((float)(otherAnchor.X - 3), (float)(otherAnchor.Y - 3), 6f, 6f);
				return bounds.IntersectsWith(otherAnchorBox) || otherBounds.IntersectsWith(anchorBox);
			}
			/// <summary>
			/// Scores only clashes with anchor squares: this box inside the other anchor square,
			/// the other box inside this anchor square, plus where those two clipped areas meet.
			/// Intersect leaves an empty rectangle when nothing overlaps, so non-touching parts add
			/// zero.
			/// </summary>
			public double CalculateOverlap(PointLabel other)
			{
				RectangleF bounds = this.GetBoundsF();
				RectangleF otherBounds = other.GetBoundsF();
				Point thisAnchor = this.GetAnchor();
				RectangleF anchorBox = new RectangleF((float)(thisAnchor.X - 3), (float)(thisAnchor.Y - 3), 6f, 6f);
				Point otherAnchor = other.GetAnchor();
				RectangleF otherAnchorBox = new RectangleF((float)(otherAnchor.X - 3), (float)(otherAnchor.Y - 3), 6f, 6f);
				bounds.Intersect(otherAnchorBox);
				otherBounds.Intersect(anchorBox);
				RectangleF common = bounds;
				common.Intersect(otherBounds);
				return (double)(common.Width * common.Height) + (double)(bounds.Width * bounds.Height) + (double)(otherBounds.Width * otherBounds.Height);
			}
			public PlacementIndex GetPlacementIndex()
			{
				return (PlacementIndex)this.placement;
			}
			/// <summary>
			/// Sets the original placement too, so the chosen placement becomes the reset point for
			/// AssignDirection and Clone.
			/// </summary>
			public void SetPlacementIndex(PlacementIndex value)
			{
				this.originalPlacement = (this.placement = (int)value);
			}
			public bool IsVisible()
			{
				return this.visible;
			}
			public void SetVisible(bool value)
			{
				this.visible = value;
			}
			public override string ToString()
			{
				return this.text;
			}
			/// <summary>
			/// Width and height start at zero, so this must run before any bounds are taken.
			/// </summary>
			public void MeasureText(IGraphicsEx graphics)
			{
				SizeF sizeF = graphics.MeasureString(this.text, this.font);
				this.width = (int)sizeF.Width;
				this.height = (int)sizeF.Height;
			}
			/// <summary>
			/// True when the side of the current placement is not in the blocked mask.
			/// </summary>
			public bool IsSideFree()
			{
				LabelSides current = this.GetCurrentSides();
				return (current & this.sides) == (LabelSides)0;
			}
			/// <summary>
			/// Wraps from index 7 back to 0, Top.
			/// </summary>
			public void NextPlacement()
			{
				this.placement = (this.placement + 1) % PointLabel.Rules.Length;
			}
			public LabelSides GetCurrentSides()
			{
				return PointLabel.Rules[this.placement].Sides;
			}
			/// <summary>
			/// Tries all eight placements, marks each side whose box does not fit inside bounds as
			/// blocked, then restores the placement; the mask replaces both sides and
			/// originalSides.
			/// </summary>
			public void FitWithin(RectangleF bounds)
			{
				int savedPlacement = this.placement;
				this.originalSides = (LabelSides)0;
				for (this.placement = 0; this.placement < PointLabel.Rules.Length; this.placement++)
				{
					if (!bounds.Contains(this.GetBounds()))
					{
						this.originalSides |= PointLabel.Rules[this.placement].Sides;
					}
				}
				this.placement = savedPlacement;
				this.sides = this.originalSides;
			}
			/// <summary>
			/// Blocks the side facing the other label's anchor and the side in use, then moves to
			/// the first free placement counting from the original one. If all sides are blocked it
			/// instead widens offset by one and restores the original mask and placement. Returns
			/// true when the label moved or grew, which keeps Arrange looping.
			/// </summary>
			public bool AssignDirection(PointLabel other)
			{
				Point thisAnchor = this.GetAnchor();
				Point otherAnchor = other.GetAnchor();
				// The Y difference is negated because screen Y grows downward. For
				// example, an other anchor at (10, -10) from (0, 0) gives 45 degrees, which marks
				// TopRight as taken.
				double radians = Math.Atan2((double)(thisAnchor.Y - otherAnchor.Y), (double)(otherAnchor.X - thisAnchor.X));
				double degrees = radians * 57.295779513082323;
				if (degrees < 0.0)
				{
					degrees += 360.0;
				}
				// Each 45 degree sector centred on a side's angle marks that side; for example 30
				// degrees is below 67.5 and marks TopRight.
				if (degrees < 22.5)
				{
					degrees = 0.0;
					this.sides |= LabelSides.Right;
				}
				else if (degrees < 67.5)
				{
					degrees = 45.0;
					this.sides |= LabelSides.TopRight;
				}
				else if (degrees < 112.5)
				{
					degrees = 90.0;
					this.sides |= LabelSides.Top;
				}
				else if (degrees < 157.5)
				{
					degrees = 135.0;
					this.sides |= LabelSides.TopLeft;
				}
				else if (degrees < 202.5)
				{
					degrees = 180.0;
					this.sides |= LabelSides.Left;
				}
				else if (degrees < 247.5)
				{
					degrees = 225.0;
					this.sides |= LabelSides.BottomLeft;
				}
				else if (degrees < 292.5)
				{
					degrees = 270.0;
					this.sides |= LabelSides.Bottom;
				}
				else if (degrees < 337.5)
				{
					degrees = 315.0;
					this.sides |= LabelSides.BottomRight;
				}
				else
				{
					degrees = 0.0;
					this.sides |= LabelSides.Right;
				}
				this.sides |= this.GetCurrentSides();
				// All has every side bit set, so no free placement remains.
				if (this.sides == LabelSides.All)
				{
					this.offset++;
					this.sides = this.originalSides;
					this.placement = this.originalPlacement;
					return true;
				}
				// At least one side bit is clear here and each bit belongs to exactly one rule, so
				// cycling through all eight always ends.
				this.placement = this.originalPlacement;
				bool moved = false;
				while (!this.IsSideFree())
				{
					this.NextPlacement();
					moved = true;
				}
				return moved;
			}
			/// <summary>
			/// Returns a memberwise copy with the current placement, sides and offset, sharing the
			/// brush, pen and font; afterwards this label's sides and placement go back to the
			/// originals while its offset is kept.
			/// </summary>
			public PointLabel Clone()
			{
				PointLabel clone = (PointLabel)base.MemberwiseClone();
				this.sides = this.originalSides;
				this.placement = this.originalPlacement;
				return clone;
			}
			/// <summary>
			/// Fills, outlines and draws the connector from the facing edge to the anchor only when
			/// the matching brush or pen exists, then writes the text with a temporary brush.
			/// </summary>
			public void Draw(IGraphicsEx graphics, StringFormat format)
			{
				Rectangle rectangle = this.GetBounds();
				if (this.backBrush != null)
				{
					graphics.FillRectangle(this.backBrush, rectangle);
				}
				if (this.borderPen != null)
				{
					graphics.DrawRectangle(this.borderPen, rectangle);
					Point point = this.GetConnectionPoint();
					graphics.DrawLine(this.borderPen, point.X, point.Y, this.anchor.X, this.anchor.Y);
				}
				SolidBrush brush = new SolidBrush(this.textColor);
				graphics.DrawString(this.text, this.font, brush, rectangle, format);
				brush.Dispose();
			}
		}
		/// <summary>
		/// One bit per side, so blocked sides combine into a mask; All is all eight bits, 255.
		/// </summary>
		private enum LabelSides
		{
			TopLeft = 1,
			Top = 2,
			TopRight = 4,
			Left = 8,
			Right = 16,
			BottomLeft = 32,
			Bottom = 64,
			BottomRight = 128,
			All = 255
		}
		private enum PlacementIndex
		{
			Top,
			Bottom,
			Right,
			Left,
			TopLeft,
			TopRight,
			BottomLeft,
			BottomRight
		}
		/// <summary>
		/// Share of labels that may still overlap before the arrangement is dropped: with 20
		/// labels, more than 10 overlapping falls back to the unarranged list.
		/// </summary>
		private const double DefaultMaximumCollisions = 0.5;
		/// <summary>
		/// Time budget for Arrange, compared with Environment.TickCount differences, so in
		/// milliseconds.
		/// </summary>
		private const int DefaultMaximumTime = 50;
		private IAmbient ambient;
		private ArrayList labels;
		/// <summary>
		/// Arranged labels reused across passes, or null when the next Draw must arrange again.
		/// </summary>
		private ArrayList arrangedLabels;
		private int elapsedTime;
		private int maximumTime;
		private double maximumCollisions;
		private bool enabled;
		private bool autoArrange;
		private bool cache;
		/// <summary>
		/// Position in arrangedLabels that the next added label is compared against.
		/// </summary>
		private int labelIndex;
		private bool savedAutoArrange;
		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
		}
		/// <summary>
		/// Reads or writes each setting with the constructor's defaults; fields are set directly,
		/// so the setters' cache clearing and repaint do not run.
		/// </summary>
		void IPersistable.Serialize(bool saving, IPersistBase ps)
		{
			ps.Serialize("Cache", ref this.cache, true);
			ps.Serialize("Enabled", ref this.enabled, false);
			ps.Serialize("AutoArrange", ref this.autoArrange, false);
			ps.Serialize("MaximumCollisions", ref this.maximumCollisions, DefaultMaximumCollisions);
			ps.Serialize("MaximumTime", ref this.maximumTime, DefaultMaximumTime);
		}
		/// <summary>
		/// Must run before AddLabel, because DisposeLabels leaves labels null.
		/// </summary>
		internal void Reset()
		{
			this.labelIndex = 0;
			this.labels = new ArrayList();
		}
		/// <summary>
		/// Disposes this pass's brushes and pens; the arrangement is kept for the next pass only
		/// when Cache is true.
		/// </summary>
		internal void DisposeLabels()
		{
			foreach (PointLabel label in this.labels)
			{
				label.Dispose();
			}
			this.labels = null;
			if (!this.cache)
			{
				this.ClearArrangement();
			}
		}
		/// <summary>
		/// Walks the cache in step with the new labels: while the i-th new label equals the i-th
		/// cached one, the cached label takes the new style; a mismatch, an extra label or
		/// auto-arrange being off drops the cache.
		/// </summary>
		internal void AddLabel(DrawText drawText, string text, Point anchor, int offset, Font font, Brush backBrush, Pen borderPen)
		{
			PointLabel label = new PointLabel(drawText, text, anchor, offset, font, backBrush, borderPen);
			this.labels.Add(label);
			if (this.autoArrange && this.arrangedLabels != null && this.labelIndex < this.arrangedLabels.Count && label.Equals(this.arrangedLabels[this.labelIndex]))
			{
				((PointLabel)this.arrangedLabels[this.labelIndex]).CopyStyleFrom(label);
			}
			else
			{
				this.ClearArrangement();
			}
			this.labelIndex++;
		}
		/// <summary>
		/// NoWrap and NoClip keep each text on one line and let it spill past its truncated box.
		/// </summary>
		internal void Draw(IGraphicsEx graphics, bool followTrend)
		{
			this.MeasureLabels(graphics);
			if (this.arrangedLabels == null && this.autoArrange)
			{
				this.Arrange(followTrend, false, false);
			}
			ArrayList toDraw = this.arrangedLabels;
			if (toDraw == null)
			{
				toDraw = this.labels;
			}
			StringFormat stringFormat = new StringFormat();
			stringFormat.FormatFlags |= (StringFormatFlags.NoWrap | StringFormatFlags.NoClip);
			stringFormat.Trimming = StringTrimming.None;
			foreach (PointLabel label in toDraw)
			{
				if (label.IsVisible())
				{
					label.Draw(graphics, stringFormat);
				}
			}
			stringFormat.Dispose();
		}
		private void MeasureLabels(IGraphicsEx graphics)
		{
			foreach (PointLabel label in this.labels)
			{
				label.MeasureText(graphics);
			}
		}
		/// <summary>
		/// Sets initial placements, either following the trend or one shared placement, runs
		/// AssignDirection rounds until nothing moves, the overlap count rises or time runs out,
		/// then hides labels that still overlap.
		/// </summary>
		private void Arrange(bool followTrend, bool measureOverlapArea, bool tryCommonPlacement)
		{
			// A new list over the same label objects, so placement changes below act on the labels
			// in labels.
			this.arrangedLabels = new ArrayList(this.labels);
			int startTime = Environment.TickCount;
			ArrayList working = this.arrangedLabels;
			// Places the previous point's label by comparing the slope into it with the slope out
			// of it, both taken as dx over dy; the first and last labels are left as they are.
			if (followTrend)
			{
				float lastX = float.NaN;
				float lastY = float.NaN;
				float previousX = float.NaN;
				float previousY = float.NaN;
				PointLabel last = null;
				int processed = 0;
				foreach (PointLabel label in working)
				{
					Point anchor = label.GetAnchor();
					float x = (float)anchor.X;
					float y = (float)anchor.Y;
					if (!float.IsNaN(lastX) && !float.IsNaN(previousX))
					{
						double previousSlope = (lastX - previousX) / (lastY - previousY);
						double slope = (x - lastX) / (y - lastY);
						// Sign change marks a turn: (0,10), (10,0), (20,10) gives slopes -1 and 1,
						// so the middle label goes Top, above its screen peak.
						if (previousSlope * slope < 0.0)
						{
							if (previousSlope < 0.0)
							{
								last.SetPlacementIndex(PlacementIndex.Top);
							}
							else
							{
								last.SetPlacementIndex(PlacementIndex.Bottom);
							}
						}
						else
						{
							// Every other label flips the slope sign, so on a steady run
							// neighbours mirror each other: 0.1 gives Right, the flipped -0.1
							// gives Left.
							if (processed % 2 == 1)
							{
								slope *= -1.0;
							}
							if (slope < 0.0)
							{
								if (slope > -1.0)
								{
									if (slope > -0.25)
									{
										last.SetPlacementIndex(PlacementIndex.Left);
									}
									else
									{
										last.SetPlacementIndex(PlacementIndex.TopRight);
									}
								}
								else if (slope < -4.0)
								{
									last.SetPlacementIndex(PlacementIndex.Top);
								}
								else
								{
									last.SetPlacementIndex(PlacementIndex.TopLeft);
								}
							}
							else if (slope < 1.0)
							{
								if (slope < 0.25)
								{
									last.SetPlacementIndex(PlacementIndex.Right);
								}
								else
								{
									last.SetPlacementIndex(PlacementIndex.BottomLeft);
								}
							}
							else if (slope > 4.0)
							{
								last.SetPlacementIndex(PlacementIndex.Bottom);
							}
							else
							{
								last.SetPlacementIndex(PlacementIndex.BottomRight);
							}
						}
						// Blocks every side but the chosen one, so AssignDirection finds all sides
						// blocked and only grows the offset.
						last.SetSides(LabelSides.All & ~last.GetCurrentSides());
						processed++;
					}
					previousX = lastX;
					previousY = lastY;
					lastX = x;
					lastY = y;
					last = label;
				}
			}
			else if (tryCommonPlacement)
			{
				// Applies each placement to all labels at once and keeps the lowest score; a label
				// whose side is blocked makes that placement infinite.
				double bestScore = double.PositiveInfinity;
				PlacementIndex bestPlacement = PlacementIndex.Top;
				PlacementIndex placement = PlacementIndex.Top;
				foreach (PointLabel label in working)
				{
					label.SetPlacementIndex(PlacementIndex.Top);
				}
				do
				{
					double score = 0.0;
					foreach (PointLabel label in working)
					{
						if (!label.IsSideFree())
						{
							score = double.PositiveInfinity;
							break;
						}
						foreach (PointLabel other in working)
						{
							double overlap = label.CalculateOverlap(other);
							// Adds either the overlap area or one per overlapping pair; the label
							// is also paired with itself.
							score += measureOverlapArea ? overlap : (overlap > 0.0 ? 1 : 0);
						}
					}
					if (score < bestScore)
					{
						bestScore = score;
						bestPlacement = placement;
					}
					// All labels advance together, so placement holds the shared index and the
					// loop ends on wrapping back to Top.
					foreach (PointLabel label in working)
					{
						label.NextPlacement();
						placement = label.GetPlacementIndex();
					}
				}
				while (placement != PlacementIndex.Top);
				if (!double.IsPositiveInfinity(bestScore))
				{
					foreach (PointLabel label in working)
					{
						label.SetPlacementIndex(bestPlacement);
					}
				}
			}
			// Number of labels overlapping at least one other, used to spot a round that makes
			// things worse.
			int overlapping = 0;
			foreach (PointLabel label in working)
			{
				bool overlaps = false;
				foreach (PointLabel other in working)
				{
					if (label != other && label.Overlaps(other))
					{
						overlaps = true;
					}
				}
				if (overlaps)
				{
					overlapping++;
				}
			}
			bool moved;
			while (true)
			{
				moved = false;
				int previousOverlapping = overlapping;
				overlapping = 0;
				// Any exception in a round clears moved, so the loop ends after the checks below.
				try
				{
					foreach (PointLabel label in working)
					{
						bool overlaps = false;
						foreach (PointLabel other in working)
						{
							if (label != other && label.Overlaps(other))
							{
								overlaps = true;
								if (label.AssignDirection(other))
								{
									moved = true;
								}
							}
						}
						if (overlaps)
						{
							overlapping++;
						}
					}
				}
				catch
				{
					moved = false;
				}
				// A worse round is not saved; arrangedLabels stays as it was before the round.
				if (overlapping > previousOverlapping)
				{
					break;
				}
				// Cloning saves the round and also resets the working labels' placement and sides,
				// so the next round searches afresh while offsets keep growing.
				this.arrangedLabels = new ArrayList();
				foreach (PointLabel label in working)
				{
					this.arrangedLabels.Add(label.Clone());
				}
				this.elapsedTime = Environment.TickCount - startTime;
				if (this.elapsedTime > this.maximumTime || !moved)
				{
					break;
				}
			}
			// When nothing moved, the saved arrangement is used as is and no labels are hidden.
			if (!moved)
			{
				return;
			}
			// With the default 0.5 and 20 labels, 11 or more still overlapping falls back to the
			// raw labels.
			if (overlapping > this.arrangedLabels.Count * this.maximumCollisions)
			{
				this.arrangedLabels = this.labels;
			}
			// Overlaps is symmetric and visibility only turns off, so the earlier label of each
			// overlapping visible pair stays and the later one is hidden.
			foreach (PointLabel label in this.arrangedLabels)
			{
				foreach (PointLabel other in this.arrangedLabels)
				{
					if (label.IsVisible() && other.IsVisible() && label != other && label.Overlaps(other))
					{
						other.SetVisible(false);
					}
				}
			}
		}
		private void ClearArrangement()
		{
			this.arrangedLabels = null;
		}
		/// <summary>
		/// Does nothing until SetAmbient has supplied an ambient.
		/// </summary>
		private void Repaint()
		{
			if (this.ambient != null)
			{
				((IAmbientDisplay)this.ambient).Repaint();
			}
		}
		internal void SuspendAutoArrange()
		{
			this.savedAutoArrange = this.autoArrange;
			this.autoArrange = false;
		}
		/// <summary>
		/// Drops the cache so the next draw arranges again, and repaints only when auto-arrange is
		/// back on.
		/// </summary>
		internal void ResumeAutoArrange()
		{
			this.autoArrange = this.savedAutoArrange;
			this.ClearArrangement();
			if (this.autoArrange)
			{
				this.Repaint();
			}
		}
		[SfxDescription("PointLabelOrganizer.MaximumTime"), NotifyParentProperty(true), DefaultValue(DefaultMaximumTime)]
		public int MaximumTime
		{
			get
			{
				return this.maximumTime;
			}
			// Applies from the next Arrange; the cached arrangement is kept.
			set
			{
				this.maximumTime = value;
			}
		}
		[SfxDescription("PointLabelOrganizer.MaximumCollisions"), NotifyParentProperty(true), DefaultValue(DefaultMaximumCollisions)]
		public double MaximumCollisions
		{
			get
			{
				return this.maximumCollisions;
			}
			set
			{
				this.maximumCollisions = value;
				this.ClearArrangement();
				this.Repaint();
			}
		}
		[SfxDescription("PointLabelOrganizer.Enabled"), NotifyParentProperty(true), DefaultValue(false)]
		public bool Enabled
		{
			get
			{
				return this.enabled;
			}
			set
			{
				this.enabled = value;
				this.ClearArrangement();
				this.Repaint();
			}
		}
		[SfxDescription("PointLabelOrganizer.AutoArrange"), NotifyParentProperty(true), DefaultValue(false)]
		public bool AutoArrange
		{
			get
			{
				return this.autoArrange;
			}
			// Turning it on also enables the organizer; turning it off leaves Enabled unchanged.
			set
			{
				this.autoArrange = value;
				if (this.autoArrange)
				{
					this.enabled = true;
				}
				this.ClearArrangement();
				this.Repaint();
			}
		}
		[SfxDescription("PointLabelOrganizer.Cache"), NotifyParentProperty(true), DefaultValue(true)]
		public bool Cache
		{
			get
			{
				return this.cache;
			}
			// Only turning caching off drops the current arrangement, and no repaint is requested.
			set
			{
				this.cache = value;
				if (!this.cache)
				{
					this.ClearArrangement();
				}
			}
		}
		/// <summary>
		/// Uses the same defaults as Serialize; enabled and autoArrange start false, and labels
		/// stays null until Reset.
		/// </summary>
		public PointLabelOrganizer()
		{
			this.maximumTime = DefaultMaximumTime;
			this.maximumCollisions = DefaultMaximumCollisions;
			this.cache = true;
		}
	}
}
