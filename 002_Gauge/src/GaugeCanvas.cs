/// <summary>
/// Where the nodes of one paint make their images: each image of the resource library becomes a
/// model of its own that an element can colour.
/// </summary>
internal sealed class GaugeCanvas
{
	public ElementModel GetCustomizableImage(MetaDataComposite image)
	{
		return new ElementModel(image);
	}
}
