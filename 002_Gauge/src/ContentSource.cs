using System.Drawing;

/// <summary>A content that measures itself and lays itself out in a rendering context.</summary>
internal abstract class ContentSource
{
	public abstract SizeF MeasureSize();

	public virtual Layout CreateLayout(ImageRenderContext context)
	{
		return new Layout(this.MeasureSize(), context);
	}
}
