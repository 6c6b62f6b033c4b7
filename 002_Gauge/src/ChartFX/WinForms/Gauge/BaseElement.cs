using System.ComponentModel;
using System.Drawing;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.Primitives;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Base of every visible part of a gauge: its colour and transparency, whether it shows, and the
	/// node of the gauge's drawing tree it rebuilds before each paint.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public abstract class BaseElement : IColorable, IHitTestTarget
	{
		private Color color;

		private byte colorTransparency = 255;

		private bool visible;

		private bool visibleSet;

		private string toolTip = string.Empty;

		private readonly ContainerNode rootNode;

		private RectangleF alignedBounds = RectangleF.Empty;

		protected BaseElement() : this(Color.Empty)
		{
		}

		protected BaseElement(Color color)
		{
			this.color = color;
			this.rootNode = new ContainerNode();
			this.rootNode.Update += new NodeUpdateHandler(this.rootNode_Update);
		}

		/// <summary>
		/// The element's colour; an empty colour takes the gauge palette's colour for the element.
		/// </summary>
		[NotifyParentProperty(true)]
		public Color Color
		{
			get { return this.color; }
			set
			{
				this.color = value;
				this.Refresh();
			}
		}

		/// <summary>
		/// How much of the colour shows: 0 is clear, 255 (the default) is the colour as it is.
		/// </summary>
		[NotifyParentProperty(true), DefaultValue((byte)255)]
		public byte ColorTransparency
		{
			get { return this.colorTransparency; }
			set
			{
				this.colorTransparency = value;
				this.Refresh();
			}
		}

		/// <summary>Whether the element shows; until set it follows DefaultVisible.</summary>
		[NotifyParentProperty(true)]
		public bool Visible
		{
			get { return this.visibleSet ? this.visible : this.DefaultVisible; }
			set
			{
				this.visible = value;
				this.visibleSet = true;
				this.Refresh();
			}
		}

		protected internal virtual bool DefaultVisible
		{
			get { return true; }
		}

		internal abstract BaseGauge RelatedGauge { get; }

		internal virtual PaletteKind PaletteTarget
		{
			get { return PaletteKind.Default; }
		}

		internal ContainerNode RootNode
		{
			get { return this.rootNode; }
		}

		/// <summary>The bounds of the element's last aligner, in the units it was drawn in.</summary>
		internal RectangleF AlignedBounds
		{
			get { return this.alignedBounds; }
			set { this.alignedBounds = value; }
		}

		/// <summary>
		/// The colour drawn: the element's colour or its palette colour, with the transparency
		/// applied to the colour's own alpha.
		/// </summary>
		internal Color AppliedColorImpl
		{
			get
			{
				Color baseColor = this.color;
				if (baseColor.IsEmpty)
				{
					BaseGauge gauge = this.RelatedGauge;
					Palette palette = gauge != null ? gauge.Palette : null;
					baseColor = (palette != null ? palette : BaseGauge.DefaultPalette).GetColor(this.PaletteTarget);
				}
				return Color.FromArgb(baseColor.A * this.colorTransparency / 255, baseColor);
			}
		}

		Color IColorable.AppliedColor
		{
			get { return this.AppliedColorImpl; }
		}

		int IColorable.AlphaTransparency
		{
			get { return this.AppliedColorImpl.A; }
		}

		string IHitTestTarget.ToolTip
		{
			get { return this.toolTip; }
			set { this.toolTip = value != null ? value : string.Empty; }
		}

		string IHitTestTarget.DisplayedToolTip
		{
			get { return StyleSerializer.ComputeDisplayedToolTip(this); }
		}

		/// <summary>Repaints the gauge the element belongs to.</summary>
		public void Refresh()
		{
			BaseGauge gauge = this.RelatedGauge;
			if (gauge != null)
			{
				gauge.Invalidate();
			}
		}

		protected void NotifyUpdate()
		{
			this.Refresh();
		}

		protected void OnVisualChanged()
		{
			this.Refresh();
		}

		/// <summary>Rebuilds the element's node before the gauge paints.</summary>
		internal virtual void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
		}

		internal void Serialize(bool bSaving, IPersistBase pers)
		{
			this.SerializeImpl(bSaving, pers);
		}

		protected virtual void SerializeImpl(bool bSaving, IPersistBase pers)
		{
			pers.Serialize("Color", ref this.color);
			int transparency = this.colorTransparency;
			pers.Serialize("ColorTransparency", ref transparency, 255);
			if (!bSaving)
			{
				this.colorTransparency = (byte)transparency;
			}
			bool shown = this.Visible;
			if (pers.Serialize("Visible", ref shown, this.DefaultVisible) && !bSaving)
			{
				this.visible = shown;
				this.visibleSet = true;
			}
		}

		/// <summary>Persists a style; the result is the style the element keeps.</summary>
		protected object DeserializeValue(bool bSaving, IPersistBase pers, ResourceStyle value, ResourceStyle defaultValue)
		{
			return StyleSerializer.Serialize(bSaving, pers, value, defaultValue);
		}
	}
}
