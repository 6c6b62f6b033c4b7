using System.Drawing;
using System.Drawing.Drawing2D;

/// <summary>
/// A node of the gauge's drawing tree: it is placed by a scale factor, a move along its scale and a
/// plain offset, and is brought up to date before each paint.
/// </summary>
internal interface IPathNode
{
	void SetScaleLocation(float scale);
	void SetParalelMove(Offset move);
	void SetChildrenOrder(RenderLayer layer);
	/// <summary>Brings the node up to date for the paint described by e.</summary>
	void Refresh(DigitalUpdateEventArgs e);
	/// <summary>Appends the node's own placement to the matrix.</summary>
	void ApplyPlacement(Matrix matrix);
	/// <summary>Sets the scale factor.</summary>
	void SetScale(float scale);
	/// <summary>Sets the plain offset, in the units of the parent.</summary>
	void SetOffset(PointF offset);
}
