using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

/// <summary>
/// A branch of the gauge's drawing tree. It holds elements and other nodes, places them all by one
/// scale factor, move and offset, and draws them in the order of their layers (items of one layer in
/// the order they were added). Before each paint its Update event lets its owner rebuild its items.
/// </summary>
internal class ContainerNode : IPathNode
{
	private readonly ArrayList items = new ArrayList();

	private float scale = 1f;

	private global::Offset move = global::Offset.Empty;

	private PointF offset = PointF.Empty;

	private RenderLayer layer = RenderLayer.Indicator;

	public event NodeUpdateHandler Update;

	public ContainerNode()
	{
	}

	public ContainerNode(RenderLayer layer)
	{
		this.layer = layer;
	}

	/// <summary>The node's items: elements and nodes.</summary>
	public IList RenderingItems
	{
		get { return this.items; }
	}

	public IList GetElementCollection()
	{
		return this.items;
	}

	internal RenderLayer Layer
	{
		get { return this.layer; }
	}

	/// <summary>Puts the item before every other, so it is drawn first of its layer.</summary>
	public void Insert(object item)
	{
		this.items.Insert(0, item);
	}

	public void AddNode(object item)
	{
		this.items.Add(item);
	}

	/// <summary>Releases the elements the node holds and empties it.</summary>
	public void Clear()
	{
		foreach (object item in this.items)
		{
			if (item is ElementBase)
			{
				((ElementBase)item).Release();
			}
			else if (item is ContainerNode)
			{
				((ContainerNode)item).Clear();
			}
		}
		this.items.Clear();
	}

	/// <summary>The first node among the items, made and added when there is none.</summary>
	public ContainerNode GetFirstEngineNode()
	{
		foreach (object item in this.items)
		{
			if (item is ContainerNode)
			{
				return (ContainerNode)item;
			}
		}
		ContainerNode node = new ContainerNode(this.layer);
		this.items.Add(node);
		return node;
	}

	/// <summary>Moves the node by the point, in the units of its parent.</summary>
	public void Offset(PointF point)
	{
		this.offset = new PointF(this.offset.X + point.X, this.offset.Y + point.Y);
	}

	/// <summary>Scales the node's units by the factor.</summary>
	public void Zoom(float factor)
	{
		this.scale *= factor;
	}

	/// <summary>The nodes among the items.</summary>
	public IPathNode[] ChildNodes()
	{
		ArrayList nodes = new ArrayList();
		foreach (object item in this.items)
		{
			if (item is IPathNode)
			{
				nodes.Add(item);
			}
		}
		return (IPathNode[])nodes.ToArray(typeof(IPathNode));
	}

	internal void Paint(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		GraphicsState state = graphics.Save();
		using (Matrix matrix = new Matrix())
		{
			((IPathNode)this).ApplyPlacement(matrix);
			graphics.MultiplyTransform(matrix, MatrixOrder.Prepend);
		}
		for (int current = (int)RenderLayer.Background; current <= (int)RenderLayer.Foreground; current++)
		{
			foreach (object item in this.items)
			{
				if (item is ElementBase && (int)((ElementBase)item).Layer == current)
				{
					((ElementBase)item).Paint(graphics);
				}
				else if (item is ContainerNode && (int)((ContainerNode)item).Layer == current)
				{
					((ContainerNode)item).Paint(graphics);
				}
			}
		}
		graphics.Restore(state);
	}

	void IPathNode.SetScaleLocation(float value)
	{
		this.scale = value;
	}

	void IPathNode.SetParalelMove(global::Offset value)
	{
		this.move = value;
	}

	void IPathNode.SetChildrenOrder(RenderLayer value)
	{
		this.layer = value;
	}

	/// <summary>Raises Update, then brings the child nodes up to date.</summary>
	void IPathNode.Refresh(DigitalUpdateEventArgs e)
	{
		if (this.Update != null)
		{
			this.Update(this, e);
		}
		foreach (IPathNode node in this.ChildNodes())
		{
			node.Refresh(e);
		}
	}

	void IPathNode.ApplyPlacement(Matrix matrix)
	{
		matrix.Translate(this.offset.X, this.offset.Y);
		matrix.Rotate(this.move.Y);
		matrix.Translate(this.move.X, 0f);
		matrix.Scale(this.scale, this.scale);
	}

	void IPathNode.SetScale(float value)
	{
		this.scale = value;
	}

	void IPathNode.SetOffset(PointF value)
	{
		this.offset = value;
	}
}
