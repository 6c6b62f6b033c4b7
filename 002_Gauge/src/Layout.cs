using System.Drawing;

/// <summary>The size a content takes in a rendering context.</summary>
internal sealed class Layout
{
	private readonly SizeF size;

	private readonly ImageRenderContext context;

	public Layout(SizeF size, ImageRenderContext context)
	{
		this.size = size;
		this.context = context;
	}

	public SizeF Size
	{
		get { return this.size; }
	}

	public ImageRenderContext Context
	{
		get { return this.context; }
	}
}
