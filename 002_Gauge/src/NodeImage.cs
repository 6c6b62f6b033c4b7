using System.Drawing.Drawing2D;

/// <summary>
/// A drawing tree of another gauge drawn as one element of this one, through the matrix that maps
/// the other gauge's units onto this one's.
/// </summary>
internal sealed class NodeImage : ElementBase
{
	private readonly ContainerNode node;

	private readonly Matrix matrix;

	public NodeImage(ContainerNode node, Matrix matrix)
	{
		this.node = node;
		this.matrix = matrix;
	}

	public override void Release()
	{
		this.matrix.Dispose();
		base.Dispose();
	}

	protected override void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		GraphicsState state = graphics.Save();
		graphics.MultiplyTransform(this.matrix, MatrixOrder.Prepend);
		this.node.Paint(graphics);
		graphics.Restore(state);
	}
}
