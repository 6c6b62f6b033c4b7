using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A digital panel drawn inside a gauge: the panel keeps its own size in the gauge's pixels and
	/// the middle of its characters stands at this annotation's anchor point.
	/// </summary>
	public sealed class InnerDigitalPanel : InnerBaseGauge
	{
		private readonly DigitalPanel digitalPanel;

		public InnerDigitalPanel()
		{
			this.digitalPanel = new DigitalPanel(this);
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DigitalPanel DigitalPanel
		{
			get { return this.digitalPanel; }
		}

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			this.RootNode.Clear();
			BaseGauge gauge = this.RelatedGauge;
			if (!this.Visible || gauge == null || this.IsInitializing)
			{
				return;
			}
			SizeF size = gauge.RenderingSystem.ToLogical(new SizeF(this.digitalPanel.Width, this.digitalPanel.Height));
			ContainerNode panel = this.digitalPanel.BuildNode(e, size);
			RectangleF bounds = this.digitalPanel.Appearance.AlignedBounds;
			PointF anchor = gauge.RenderingSystem.TransformPoint(this.Layout.AnchorPoint);
			// The panel is laid out with Y down; the gauge's Y points up, so it is flipped as it is
			// moved onto the anchor point.
			Matrix matrix = new Matrix();
			matrix.Translate(anchor.X, anchor.Y);
			matrix.Scale(1f, -1f);
			matrix.Translate(-(bounds.X + bounds.Width / 2f), -(bounds.Y + bounds.Height / 2f));
			this.RootNode.AddNode(new NodeImage(panel, matrix));
		}
	}
}
