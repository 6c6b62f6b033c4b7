using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using ChartFX.WinForms.Gauge.Rendering.Core;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A gauge showing its value in digital characters, drawn by its appearance and placed in the
	/// panel by the appearance's layout.
	/// </summary>
	public class DigitalPanel : BaseGauge
	{
		private readonly DigitalAppearance appearance;

		private readonly InnerDigitalPanel inner;

		private double value;

		private int valuePadding;

		public DigitalPanel()
		{
			this.appearance = new DigitalAppearance(this);
		}

		internal DigitalPanel(InnerDigitalPanel inner) : this()
		{
			this.inner = inner;
		}

		[NotifyParentProperty(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public DigitalAppearance Appearance
		{
			get { return this.appearance; }
		}

		/// <summary>The value shown.</summary>
		[NotifyParentProperty(true), DefaultValue(0.0)]
		public double Value
		{
			get { return this.value; }
			set
			{
				this.value = value;
				this.Repaint();
			}
		}

		/// <summary>The least number of characters shown; shorter values are padded with unlit characters on the left.</summary>
		[NotifyParentProperty(true), DefaultValue(0)]
		public int ValuePadding
		{
			get { return this.valuePadding; }
			set
			{
				this.valuePadding = value;
				this.Repaint();
			}
		}

		/// <summary>The characters shown for the value, padded on the left to the given count.</summary>
		internal string FormatValue(double value, int padding)
		{
			return value.ToString(CultureInfo.CurrentCulture).PadLeft(padding);
		}

		/// <summary>Repaints the panel, or the gauge it is drawn in.</summary>
		private void Repaint()
		{
			if (this.inner != null)
			{
				this.inner.Refresh();
			}
			this.Invalidate();
		}

		protected override Size DefaultSize
		{
			get { return new Size(150, 50); }
		}

		internal override RenderingSystemFactory CreateRenderingSystemFactory()
		{
			return new PanelRenderingSystemFactory();
		}

		internal override ContainerNode BuildTree()
		{
			ContainerNode tree = new ContainerNode();
			tree.AddNode(this.appearance.RootNode);
			return tree;
		}

		/// <summary>Moves the characters so their middle stands at the appearance's anchor point.</summary>
		internal override void ArrangeTree(ContainerNode tree)
		{
			RectangleF bounds = this.appearance.AlignedBounds;
			PointF anchor = this.RenderingSystem.TransformPoint(this.appearance.Layout.AnchorPoint);
			((IPathNode)this.appearance.RootNode).SetOffset(new PointF(anchor.X - (bounds.X + bounds.Width / 2f), anchor.Y - (bounds.Y + bounds.Height / 2f)));
		}

		/// <summary>
		/// The panel's characters laid out over a view of the given size, for a gauge that draws the
		/// panel inside itself; the appearance's aligned bounds then give where they lie.
		/// </summary>
		internal ContainerNode BuildNode(DigitalUpdateEventArgs e, SizeF viewSize)
		{
			this.SetRenderingSystem(PanelRenderingSystemFactory.Create(viewSize));
			ContainerNode tree = this.BuildTree();
			((IPathNode)tree).Refresh(e);
			((IPathNode)this.appearance.RootNode).SetOffset(PointF.Empty);
			this.SetRenderingSystem(null);
			return tree;
		}
	}
}
