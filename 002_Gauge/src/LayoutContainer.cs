using System.Drawing;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Gauge.Primitives;

/// <summary>
/// A node that shows a resource library image laid over a region: the image is scaled so that its
/// width spans the region's thickness and moved to the region's start. Its layers can be kept from
/// drawing when the node only serves to measure them.
/// </summary>
internal sealed class LayoutContainer : ContainerNode
{
	private readonly IHitTestTarget target;

	private readonly IColorable color;

	private readonly MetaDataComposite composite;

	private readonly IRegion region;

	private bool showLayers = true;

	public LayoutContainer(IHitTestTarget target, IColorable color, MetaDataComposite composite, IRegion region)
	{
		this.target = target != null ? target : HitTargets.None;
		this.color = color != null ? color : new SolidColor(Color.Empty);
		this.composite = composite;
		this.region = region;
		this.Update += new NodeUpdateHandler(this.OnUpdate);
	}

	/// <summary>Whether the layers are drawn.</summary>
	public void ShowLayers(bool value)
	{
		this.showLayers = value;
	}

	private void OnUpdate(object sender, DigitalUpdateEventArgs e)
	{
		this.Clear();
		if (!this.region.IsVisible)
		{
			return;
		}
		MaskedElement layer = (MaskedElement)e.GetCanvas().GetCustomizableImage(this.composite).CreateElement(this.target, this.color);
		((IPathNode)layer).SetScaleLocation(this.region.Thickness / layer.ViewTransform().GetImageSize());
		((IPathNode)layer).SetOffset(new PointF(this.region.Start, 0f));
		layer.SetVisible(this.showLayers);
		this.AddNode(layer);
	}
}
