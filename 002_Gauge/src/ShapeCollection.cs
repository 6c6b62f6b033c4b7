using System.Collections;

/// <summary>The shapes of a gauge image, in drawing order.</summary>
internal sealed class ShapeCollection : IEnumerable
{
	private readonly ArrayList shapes = new ArrayList();

	public int Count
	{
		get { return this.shapes.Count; }
	}

	public void Add(Shape shape)
	{
		this.shapes.Add(shape);
	}

	/// <summary>The shape at the index.</summary>
	public Shape GetShape(int index)
	{
		return (Shape)this.shapes[index];
	}

	public IEnumerator GetEnumerator()
	{
		return this.shapes.GetEnumerator();
	}
}
