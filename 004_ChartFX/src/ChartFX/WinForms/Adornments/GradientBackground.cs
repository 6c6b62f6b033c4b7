using System;
using System.ComponentModel;
using System.Collections;
using System.Drawing;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// Specifies a gradient fill used on rectangular elements. The gradient can be vertical, horizontal, forward or 
	/// backward slanted, angled or radial.
	/// </summary>
	/// <remarks>
	/// <para>
	/// A GradientBackground is defined by a set of colors with their respective positions.
	/// When there are more than two colors, the positions range from 0 to 1; without matching positions
	/// the colors are spread evenly.
	/// </para>
	/// <para>
	/// The Factor collection holds the blend factors used with two colors.
	/// </para>
	/// </remarks>
	[TypeConverter(typeof(InstanceDescriptorConverter))]
	public class GradientBackground : MarshalByRefObject, IAdornment, IPersistable, IBackgroundAdornment
	{
		/// <summary>
		/// Represents a generic color collection.
		/// </summary>
		public class ColorCollection : ICollection
		{
			internal IAdornmentHost host;
			internal ArrayList items;

			/// <summary>
			/// Constructs a new instance of the ColorCollection class.
			/// </summary>
			public ColorCollection()
			{
				this.items = new ArrayList();
			}

			/// <summary>
			/// Gets or sets the color at the specified index of the color collection.
			/// </summary>
			/// <param name="index">Index of the color.</param>
			public Color this[int index]
			{
				get
				{
					// Reading past the end returns Color.Empty instead of throwing; negative
					// indexes still throw.
					if (index < this.items.Count)
					{
						return (Color)this.items[index];
					}
					return Color.Empty;
				}
				set
				{
					// Writing past the end pads the list with Color.Empty up to the index, so
					// setting index 3 on an empty collection yields three empty colors and then
					// the value.
					int i = this.items.Count;

					if (i <= index)
					{
						while (i++ <= index)
						{
							this.items.Add(Color.Empty);
						}
					}
					this.items[index] = value;
				}
			}

			/// <summary>
			/// The first entry is the start color; setting it on an empty collection adds it.
			/// </summary>
			internal Color ColorFrom
			{
				get
				{
					if (this.items.Count > 0)
					{
						return (Color)this.items[0];
					}
					return Color.Empty;
				}
				set
				{
					if (this.items.Count > 0)
					{
						this.items[0] = value;
					}
					else
					{
						this.items.Add(value);
					}
				}
			}

			/// <summary>
			/// The last entry is the end color, but only once there are at least two; a single
			/// color is treated as the start only.
			/// </summary>
			internal Color ColorTo
			{
				get
				{
					if (this.items.Count > 1)
					{
						return (Color)this.items[this.items.Count - 1];
					}
					return Color.Empty;
				}
				set
				{
					if (this.items.Count > 1)
					{
						this.items[this.items.Count - 1] = value;
						return;
					}
					// Pads slot 0 with Color.Empty so the end color never takes the start color's
					// place.
					if (this.items.Count == 0)
					{
						this.items.Add(Color.Empty);
					}
					this.items.Add(value);
				}
			}

			internal Color[] Array
			{
				get
				{
					return (Color[])this.items.ToArray(typeof(Color));
				}
			}

			/// <summary>
			/// Clears all the colors from the collection.
			/// </summary>
			public void Clear()
			{
				this.items.Clear();
			}

			/// <summary>
			/// Adds a color to the collection.
			/// </summary>
			/// <param name="color">The color to add.</param>
			public void Add(Color color)
			{
				this.items.Add(color);
			}

			void System.Collections.ICollection.CopyTo(System.Array destination, int destIndex)
			{
				this.items.CopyTo(destination, destIndex);
			}

			/// <summary>
			/// Counts the number of colors in the collection.
			/// </summary>
			public int Count
			{
				get
				{
					return this.items.Count;
				}
			}

			bool ICollection.IsSynchronized
			{
				get
				{
					return this.items.IsSynchronized;
				}
			}

			object ICollection.SyncRoot
			{
				get
				{
					return this.items.SyncRoot;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.items.GetEnumerator();
			}

			/// <summary>
			/// Copies the color collection to a specified array, starting from a given index.
			/// </summary>
			/// <param name="array">The array to which to copy the collection.</param>
			/// <param name="index">An array index.</param>
			public void CopyTo(Color[] array, int index)
			{
				this.items.CopyTo(array, index);
			}
		};

		/// <summary>
		/// Represents a collection of floating point values.
		/// </summary>
		public class FloatCollection : ICollection
		{
			internal ArrayList items;

			/// <summary>
			/// Constructs a new instance of the FloatCollection class.
			/// </summary>
			public FloatCollection()
			{
				this.items = new ArrayList();
			}

			/// <summary>
			/// Gets or sets the value at the specified index of the collection.
			/// </summary>
			/// <param name="index">Index of the value.</param>
			public float this[int index]
			{
				get
				{
					if (index < this.items.Count)
					{
						return (float)this.items[index];
					}
					return (float)0.0;
				}
				set
				{
					// Same padding rule as the color indexer, filling gaps with 0.
					int i = this.items.Count;

					if (i <= index)
					{
						while (i++ <= index)
						{
							this.items.Add(0f);
						}
					}
					this.items[index] = value;
				}
			}

			/// <summary>
			/// Clears all the values from the collection.
			/// </summary>
			public void Clear()
			{
				this.items.Clear();
			}

			/// <summary>
			/// Adds an element to the collection.
			/// </summary>
			/// <param name="f">The element to add.</param>
			public void Add(float f)
			{
				this.items.Add(f);
			}

			void System.Collections.ICollection.CopyTo(Array destination, int destIndex)
			{
				this.items.CopyTo(destination, destIndex);
			}

			/// <summary>
			/// Counts the number of elments in the collection.
			/// </summary>
			public int Count
			{
				get
				{
					return this.items.Count;
				}
			}

			bool ICollection.IsSynchronized
			{
				get
				{
					return this.items.IsSynchronized;
				}
			}

			object ICollection.SyncRoot
			{
				get
				{
					return this.items.SyncRoot;
				}
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return this.items.GetEnumerator();
			}

			/// <summary>
			/// Copies the collection to a specified array, starting from a given index.
			/// </summary>
			/// <param name="array">The array to which to copy the collection.</param>
			/// <param name="index">An array index.</param>
			public void CopyTo(float[] array, int index)
			{
				this.items.CopyTo(array, index);
			}
		};

		private const int EffectAreaDefault = 20;
		private const float AngleDefault = 45f;

		private ColorCollection M_Colors;
		private FloatCollection M_Factor;
		private FloatCollection M_Position;

		private Rectangle M_rcArea;

		private IAdornmentHost M_Host;

		private GradientType M_Type;
		private float M_Angle;
		private int M_EffectArea;

		/// <summary>
		/// Constructs a new instance of the GradientBackground class.
		/// </summary>
		public GradientBackground()
			: this(GradientType.Vertical)
		{
		}

		/// <summary>
		///Constructs a new instance of the GradientBackground class with a specified <see cref="ChartFX.WinForms.Adornments.GradientType">GradientType</see>.
		/// </summary>
		/// <param name="type">The GradientType to use.</param>
		public GradientBackground(GradientType type)
		{
			this.M_Colors = new ColorCollection();
			this.M_Type = type;
			this.M_Angle = AngleDefault;
			this.M_EffectArea = EffectAreaDefault;
		}

		/// <summary>
		/// Returns a string that represents the current GradientBackground.
		/// </summary>
		/// <returns>A String that represents this GradientBackground.</returns>
		public override string ToString()
		{
			return "Gradient";
		}

		// IPersistable interface
		void IPersistable.Serialize(bool saving, IPersistBase pb)
		{
			this.M_Type = (GradientType)pb.Serialize("Type",
				(Enum)this.M_Type, (Enum)GradientType.Vertical);
			pb.Serialize("Angle", ref this.M_Angle, AngleDefault);
			pb.Serialize("EffectArea", ref this.M_EffectArea, EffectAreaDefault);

			// The collections are always written and rebuilt on load; Position and Factor come
			// back non-null, which later turns off the EffectArea defaults in Draw.
			this.M_Colors = (ColorCollection)pb.Serialize("Colors",
				this.M_Colors, null, ObjFlags.ForceSerialize | ObjFlags.NewObject | ObjFlags.NewIfNull);

			this.M_Position = (FloatCollection)pb.Serialize("Position",
				this.M_Position, null, ObjFlags.ForceSerialize | ObjFlags.NewObject | ObjFlags.NewIfNull);

			this.M_Factor = (FloatCollection)pb.Serialize("Factor",
				this.M_Factor, null, ObjFlags.ForceSerialize | ObjFlags.NewObject | ObjFlags.NewIfNull);
		}

		/// <summary>
		/// Performs the GradientBackground draw.
		/// </summary>
		/// <param name="g">The graphics object to draw with.</param>
		/// <param name="r">The drawing rectangle.</param>
		/// <param name="clrExternal">The scheme color.</param>
		public void Draw(Graphics g, Rectangle r, Color clrExternal)
		{
			GraphicsEx gr = new GraphicsEx(g);
			AdornmentInfo ai = new AdornmentInfo() { clrExternal = clrExternal };
			PaintInfo pi = new PaintInfo() { adornment = this, gx = gr };
			((IAdornment) this).Draw(AdornmentItem.Background,
				(IGraphicsEx)gr, ref r, ref ai, ref pi);
			// Detaches the caller's Graphics from the wrapper so it does not keep a reference once
			// the draw ends.
			gr.Graphics = null;
		}

		AdornmentFlags IAdornment.Draw(AdornmentItem item, IGraphicsEx graphicsEx, ref Rectangle drawRect,
			ref AdornmentInfo ai, ref PaintInfo pi)
		{
			Brush brush = null;
			Color col1, col2;
			bool fillBack;
			bool linear;
			LinearGradientMode mode = LinearGradientMode.Horizontal;
			LinearGradientBrush gbrush1 = null;
			PathGradientBrush gbrush3 = null;
			Rectangle absRc;

			// A layout area from RecalcLayout takes precedence over the draw rectangle, so the
			// gradient can span a region larger than the part being painted.
			if (this.M_rcArea.IsEmpty == false)
			{
				absRc = this.M_rcArea;
				if ((pi.paintBar & PaintBar.positionLocked) == 0)
				{
					// Shifts the stored area by the draw rectangle origin and the paint offset so
					// it is expressed relative to what is painted.
					absRc.X -= drawRect.X + ai.ptOffset.X;
					absRc.Y -= drawRect.Y + ai.ptOffset.Y;
				}
				else if ((pi.paintBar & PaintBar.fixedArea) == 0)
				{
					absRc = drawRect;
				}
			}
			else
			{
				absRc = drawRect;
			}

			// LinearGradientBrush cannot be built from a rectangle with zero width or height, so
			// an empty area paints nothing.
			if (absRc.Width == 0 || absRc.Height == 0)
			{
				return AdornmentFlags.Handled;
			}

			ColorBlend cbl = null;
			Blend blend = null;

			if (this.M_Colors.Count > 2)
			{
				Color[] colors = new Color[this.M_Colors.Count];
				this.M_Colors.CopyTo(colors, 0);

				float[] posts;
				// Stored positions are used only when there is one per color; any other count
				// falls back to an even spread.
				if (this.M_Position != null && this.M_Position.Count == colors.Length)
				{
					posts = new float[this.M_Position.Count];
					this.M_Position.CopyTo(posts, 0);
				}
				else
				{
					// spread the colors evenly
					posts = new float[colors.Length];
					// Positions run from 0 to 1 in equal steps; with 5 colors the unit is 0.25,
					// giving 0, 0.25, 0.5, 0.75, 1. Only reached with three or more colors, so the
					// divisor is never zero.
					float unit = 1f / (posts.Length - 1);
					for (int i = 0; i < posts.Length; i++)
						posts[i] = ((float)i * unit);
					// Forces the last position to exactly 1 so float rounding in i * unit cannot
					// leave it short of the end.
					posts[posts.Length - 1] = 1f;
				}

				cbl = new ColorBlend(colors.Length);
				cbl.Colors = colors;
				cbl.Positions = posts;
			}
			else
			{
				float[] posts = null;
				float[] factors = null;

				// A non-empty Position overrides the EffectArea positions; an empty collection,
				// such as one created by reading the Position or Factor property, leaves the
				// EffectArea blend in place.
				if (this.M_Position != null && this.M_Position.Count > 0)
				{
					posts = new float[this.M_Position.Count];
					this.M_Position.CopyTo(posts, 0);
				}
				else if (this.M_EffectArea != 100)
				{
					// Three-point blend built from EffectArea: position 0 has factor 0, the effect
					// point and 1 have factor 1. With EffectArea 20 the gradient reaches the end
					// color at 20% of the span and stays there.
					posts = new float[3];
					posts[1] = this.M_EffectArea / 100f;
					posts[2] = 1f;
				}

				if (this.M_Factor != null && this.M_Factor.Count > 0)
				{
					factors = new float[this.M_Factor.Count];
					this.M_Factor.CopyTo(factors, 0);
				}
				else if (this.M_EffectArea != 100)
				{
					factors = new float[3];
					factors[1] = 1f;
					factors[2] = 1f;
				}

				// A blend is applied only when positions and factors line up one to one; otherwise
				// the brush keeps its plain two-color ramp.
				if (factors != null && posts != null && factors.Length == posts.Length)
				{
					blend = new Blend(posts.Length);
					blend.Factors = factors;
					blend.Positions = posts;
				}
			}

			col1 = this.ColorFrom;
			col2 = this.ColorTo;
			fillBack = false;

			linear = true;
			switch (this.M_Type)
			{
				case GradientType.Horizontal:
					mode = LinearGradientMode.Horizontal;
					break;

				case GradientType.Vertical:
					mode = LinearGradientMode.Vertical;
					break;

				case GradientType.BackwardDiagonal:
					mode = LinearGradientMode.BackwardDiagonal;
					break;

				case GradientType.ForwardDiagonal:
					mode = LinearGradientMode.ForwardDiagonal;
					break;

				// Any type other than the four linear modes falls through to the Angled or Radial
				// branch; an unknown type leaves brush null and nothing is drawn.
				default:
					linear = false;
					break;
			}

			if (linear)
			{
				// The brush covers absRc, but the fill below covers drawRect; outside absRc the
				// linear brush tiles its pattern.
				gbrush1 = new LinearGradientBrush(absRc, col1, col2, mode);
				if (blend != null)
					gbrush1.Blend = blend;
				else if (cbl != null)
					gbrush1.InterpolationColors = cbl;
				brush = gbrush1;
			}
			else if (this.M_Type == GradientType.Angled)
			{
				// The final true makes the angle scale with the rectangle's aspect ratio, so 45
				// degrees always runs corner to corner.
				gbrush1 = new LinearGradientBrush(absRc, col1, col2, this.M_Angle, true);
				if (blend != null)
					gbrush1.Blend = blend;
				else if (cbl != null)
					gbrush1.InterpolationColors = cbl;
				brush = gbrush1;
			}
			else if (this.M_Type == GradientType.Radial)
			{
				GraphicsPath path = new GraphicsPath();
				path.AddEllipse(absRc);
				gbrush3 = new PathGradientBrush(path);
				if (blend != null)
					gbrush3.Blend = blend;
				else if (cbl != null)
					gbrush3.InterpolationColors = cbl;

				brush = gbrush3;
				// The surround color sits on the ellipse edge and the center color in its middle,
				// so a radial gradient runs from ColorTo in the center out to ColorFrom.
				gbrush3.SurroundColors = new Color[] { col1 };
				gbrush3.CenterColor = col2;
				// The brush keeps its own copy of the path data, so the path can be disposed once
				// the brush exists.
				path.Dispose();

				// the ellipse leaves the corners uncovered
				fillBack = true;
			}

			if (brush != null)
			{
				if (fillBack)
				{
					// The corners outside the ellipse are first filled with the edge color, so
					// they match the outer ring of the radial gradient.
					SolidBrush backBrush = new SolidBrush(col1);
					graphicsEx.FillRectangle(backBrush, drawRect);
					backBrush.Dispose();
				}

				graphicsEx.FillRectangle(brush, drawRect);
				// Every brush made here is disposed after one fill; none is cached between draws.
				brush.Dispose();
			}

			return AdornmentFlags.Handled;
		}

		void IAdornment.RecalcLayout(AdornmentItem item, ref Rectangle drawRect, ref Rectangle bounds,
			int depth)
		{
			this.M_rcArea = bounds;
		}

		void IAdornment.GetInternalOffset(IAdornment adornment, DockArea area, out int x, out int y)
		{
			x = y = 0;
		}

		AdornmentFlags IAdornment.Flags
		{
			get
			{
				return AdornmentFlags.None;
			}
		}

		IAdornmentHost IAdornment.Host
		{
			get
			{
				return this.M_Host;
			}
			set
			{
				this.M_Host = value;
				// The color collection shares the host so it points at the same one as the
				// adornment.
				this.M_Colors.host = value;
			}
		}

		Color IAdornment.Color
		{
			get { return this.M_Colors.ColorFrom; }
			// Writes the end color while the getter reads the start color, so a value written here
			// is not the one read back.
			set { this.M_Colors.ColorTo = value; }
		}

		#region Properties

		/// <summary>
		/// The name of the assembly containing the actual implementation for this object.
		/// </summary>
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
		public String AssemblyName
		{
			get
			{
				return this.GetType().Assembly.GetName().Name;
			}
			set
			{
			}
		}

		/// <summary>
		/// Gets or sets the ColorFrom property.
		/// </summary>
		[NotifyParentPropertyAttribute(true)]
		[EldevexDescription("GradientBackground.ColorFrom")]
		public Color ColorFrom
		{
			// An empty start color falls back to the host's ambient frame gradient color, so a
			// stored empty color follows the host's display scheme.
			get
			{
				Color clr;

				clr = this.M_Colors.ColorFrom;
				if (clr.IsEmpty)
				{
					if (this.M_Host != null)
					{
						if (this.M_Host.FrameAmbient != null)
						{
							return ((IAmbientDisplay)this.M_Host.FrameAmbient).GetElementColor(
								ElementColor.FrameGradientFrom);
						}
					}
				}
				return clr;
			}
			set
			{
				this.M_Colors.ColorFrom = value;

				if (this.M_Host != null)
				{
					this.M_Host.OnAdornmentDirty(false, false);
				}
			}
		}

		/// <summary>
		/// Gets or sets the ColorTo property.
		/// </summary>
		[NotifyParentPropertyAttribute(true)]
		[EldevexDescription("GradientBackground.ColorTo")]
		public Color ColorTo
		{
			// Same fallback as ColorFrom, using the ambient end color.
			get
			{
				Color clr;

				clr = this.M_Colors.ColorTo;
				if (clr.IsEmpty)
				{
					if (this.M_Host != null)
					{
						if (this.M_Host.FrameAmbient != null)
						{
							return ((IAmbientDisplay)this.M_Host.FrameAmbient).GetElementColor(
								ElementColor.FrameGradientTo);
						}
					}
				}
				return clr;
			}
			set
			{
				this.M_Colors.ColorTo = value;

				if (this.M_Host != null)
				{
					this.M_Host.OnAdornmentDirty(false, false);
				}
			}
		}

		/// <summary>
		/// The colors for the gradient.
		/// </summary>
		/// <remarks>
		/// Only used when there is more than two colors inside the background.
		/// </remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public ColorCollection Colors
		{
			get
			{
				return this.M_Colors;
			}
		}

		/// <summary>
		/// The collection relating the colors with their positions.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public FloatCollection Position
		{
			get
			{
				if (this.M_Position == null)
				{
					this.M_Position = new FloatCollection();
				}
				return this.M_Position;
			}
		}

		/// <summary>
		/// The collection of blend factors matching the positions.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public FloatCollection Factor
		{
			get
			{
				if (this.M_Factor == null)
				{
					this.M_Factor = new FloatCollection();
				}
				return this.M_Factor;
			}
		}

		/// <summary>
		/// Gets or sets the angle of interpolation for GradientType.Angled.
		/// </summary>
		[NotifyParentPropertyAttribute(true)]
		[System.ComponentModel.DefaultValue(AngleDefault)]
		[EldevexDescription("GradientBackground.Angle")]
		public float Angle
		{
			get
			{
				return this.M_Angle;
			}
			set
			{
				this.M_Angle = value;

				if (this.M_Host != null)
				{
					this.M_Host.OnAdornmentDirty(false, false);
				}
			}
		}

		/// <summary>
		/// Gets or sets a <see cref="ChartFX.WinForms.Adornments.GradientType">GradientType</see> type
		/// for the gradient.
		/// </summary>
		[System.ComponentModel.DefaultValue(GradientType.Vertical)]
		[NotifyParentPropertyAttribute(true)]
		[EldevexDescription("GradientBackground.Type")]
		public GradientType Type
		{
			get
			{
				return this.M_Type;
			}
			set
			{
				this.M_Type = value;

				if (this.M_Host != null)
				{
					this.M_Host.OnAdornmentDirty(false, false);
				}
			}
		}

		/// <summary>
		/// Gets or sets the percentage of the area in which the gradient goes from the first to the last color.
		/// </summary>
		/// <remarks>
		/// The effect area must be defined between 0 and 100%.
		/// This property applies when the gradient has no more than two colors.
		/// </remarks>
		[EldevexDescription("GradientBackground.Type")]
		[System.ComponentModel.DefaultValue(EffectAreaDefault)]
		[NotifyParentPropertyAttribute(true)]
		public int EffectArea
		{
			get
			{
				return this.M_EffectArea;
			}
			set
			{
				// Clamps to the 0 to 100 range; the value 100 turns off the built-in effect-area
				// blend in Draw.
				this.M_EffectArea = Math.Min(value, 100);

				// min/max check
				this.M_EffectArea = Math.Max(this.M_EffectArea, 0);

				if (this.M_Host != null)
				{
					this.M_Host.OnAdornmentDirty(false, false);
				}
			}
		}

		#endregion

		#region ResetProperties

		/// <exclude />
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeColorFrom()
		{
			// Only a non-empty start color is persisted; an empty one stays on the ambient
			// fallback.
			if (this.M_Colors.Count == 0)
			{
				return false;
			}
			return !this.M_Colors[0].IsEmpty;
		}

		/// <exclude />
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetColorFrom()
		{
			if (this.M_Colors.Count != 0)
			{
				this.M_Colors[0] = Color.Empty;
			}
		}

		/// <exclude />
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeColorTo()
		{
			int i;

			i = this.M_Colors.Count;
			// With one color or none there is no end color to persist.
			if (i <= 1)
			{
				return false;
			}

			return !this.M_Colors[i - 1].IsEmpty;
		}

		/// <exclude />
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetColorTo()
		{
			int i = this.M_Colors.Count;
			// Reset empties only the end slot and never shrinks the list.
			if (i > 1)
			{
				this.M_Colors[i - 1] = Color.Empty;
			}
		}

		/// <exclude />
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeAssemblyName()
		{
			return false;
		}

		#endregion

		/// <exclude />
		void IDisposable.Dispose()
		{
		}
	}
}
