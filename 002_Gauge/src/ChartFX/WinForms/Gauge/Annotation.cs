using System.ComponentModel;
using System.Drawing;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Something drawn on a gauge apart from its scales, placed by its layout: the middle of what it
	/// draws stands at the layout's anchor point, turned by its angle, behind or above the
	/// indicators as its vertical position says.
	/// </summary>
	public abstract class Annotation : BaseElement, IHasLayout
	{
		private const AnnotationVerticalPosition DefaultVerticalPosition = AnnotationVerticalPosition.BehindIndicators;

		private readonly LayoutAttributes layout;

		private AnnotationVerticalPosition verticalPosition = DefaultVerticalPosition;

		private float angle;

		private Gauge gauge;

		private ElementBase alignerElement;

		protected Annotation()
		{
			this.layout = new LayoutAttributes(this);
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public LayoutAttributes Layout
		{
			get { return this.layout; }
		}

		[NotifyParentProperty(true), DefaultValue(DefaultVerticalPosition)]
		public AnnotationVerticalPosition VerticalPosition
		{
			get { return this.verticalPosition; }
			set
			{
				EnumValidator.Validate(value);
				this.verticalPosition = value;
				this.Refresh();
			}
		}

		/// <summary>The angle, in degrees, the annotation is turned by.</summary>
		[NotifyParentProperty(true), DefaultValue(0f)]
		public float Angle
		{
			get { return this.angle; }
			set
			{
				this.angle = value;
				this.Refresh();
			}
		}

		protected virtual float AppliedAngle
		{
			get { return this.angle; }
		}

		internal override BaseGauge RelatedGauge
		{
			get { return this.gauge; }
		}

		internal void SetGauge(Gauge value)
		{
			this.gauge = value;
		}

		/// <summary>The box around what the annotation draws, or null when it draws nothing to align.</summary>
		internal virtual CharacterShape CreateAligner(DigitalUpdateEventArgs e)
		{
			return null;
		}

		/// <summary>
		/// Puts the aligner's box first in the node, as the annotation's hit area, and moves the node
		/// so the box's middle stands at the anchor point.
		/// </summary>
		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			if (this.alignerElement != null)
			{
				this.RootNode.RenderingItems.Remove(this.alignerElement);
				this.alignerElement.Release();
				this.alignerElement = null;
			}
			if (!this.Visible || this.RelatedGauge == null)
			{
				return;
			}
			CharacterShape aligner = this.CreateAligner(e);
			if (aligner == null)
			{
				return;
			}
			this.alignerElement = aligner.Render();
			this.RootNode.Insert(this.alignerElement);
			RectangleF bounds = this.AlignedBounds;
			PointF anchor = this.RelatedGauge.RenderingSystem.TransformPoint(this.layout.AnchorPoint);
			((IPathNode)this.RootNode).SetOffset(new PointF(anchor.X - (bounds.X + bounds.Width / 2f), anchor.Y - (bounds.Y + bounds.Height / 2f)));
			((IPathNode)this.RootNode).SetParalelMove(new Offset(0f, this.AppliedAngle));
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			pers.Serialize("Layout", this.layout, null, ChartFX.WinForms.Internal.ObjFlags.Serializable);
			this.verticalPosition = (AnnotationVerticalPosition)pers.Serialize("VerticalPosition", this.verticalPosition, DefaultVerticalPosition);
			pers.Serialize("Angle", ref this.angle, 0f);
		}
	}
}
