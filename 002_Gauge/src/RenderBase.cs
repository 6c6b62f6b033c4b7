using System.Drawing;

/// <summary>
/// Something laid out for drawing in a rendering context: it gives its size and makes its layout.
/// </summary>
internal abstract class RenderBase
{
	private ImageRenderContext context;

	public abstract SizeF Size { get; }

	internal abstract Layout CreateLayout();

	internal void SetContext(ImageRenderContext value)
	{
		this.context = value;
	}

	protected ImageRenderContext GetContext()
	{
		return this.context;
	}
}
