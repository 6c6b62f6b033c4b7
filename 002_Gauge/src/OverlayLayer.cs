/*
 * Collects paths per container node and paints them as a translucent overlay. Added paths wait in
 * a node's pending list; registering the node again moves them to its committed list and disposes
 * what was committed before, while a first registration only creates the entry. Draw fills
 * committed paths red and pending ones green with an identity transform, and Bounds gives a padded
 * integer box around all of them.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Drawing.Drawing2D;

internal class OverlayLayer : IOverlay
{
	private ArrayList entries;

	/// <summary>
	/// IsSuppressed always returns false, so this overlay never reports itself empty.
	/// </summary>
	bool IOverlay.IsEmpty()
	{
		return this.IsSuppressed();
	}

	public OverlayLayer()
	{
		this.entries = new ArrayList();
	}

	public void Dispose()
	{
		foreach (OverlayLayer.OverlayEntry layer in this.entries)
		{
			layer.Dispose();
		}
		this.entries.Clear();
	}

	public void Draw(ChartFX.WinForms.Internal.IGraphicsEx graphics)
	{
		GraphicsState state = graphics.Save();
		// The identity matrix drops the world transform, since stored paths were transformed when
		// added.
		System.Drawing.Drawing2D.Matrix matrix = new System.Drawing.Drawing2D.Matrix();
		matrix.Reset();
		graphics.Transform = matrix;
		Brush brush = new SolidBrush(Color.FromArgb(100, Color.Red));
		Brush brush1 = new SolidBrush(Color.FromArgb(100, Color.Green));
		foreach (OverlayLayer.OverlayEntry layer in this.entries)
		{
			System.Drawing.Drawing2D.GraphicsPath[] graphicsPathArray = layer.Committed();
			for (int i = 0; i < graphicsPathArray.Length; i++)
			{
				GraphicsPath graphicsPath = graphicsPathArray[i];
				graphics.FillPath(brush, graphicsPath);
			}
			System.Drawing.Drawing2D.GraphicsPath[] graphicsPathArray1 = layer.Pending();
			for (int j = 0; j < graphicsPathArray1.Length; j++)
			{
				GraphicsPath graphicsPath1 = graphicsPathArray1[j];
				graphics.FillPath(brush1, graphicsPath1);
			}
		}
		graphics.Restore(state);
		brush.Dispose();
		brush1.Dispose();
	}

	/// <summary>
	/// A node without an entry gets one here. The path is cloned before transf is applied, so the
	/// caller's path stays unchanged and the entry owns the clone.
	/// </summary>
	public void AddPath(ContainerNode nHitTarget, System.Drawing.Drawing2D.GraphicsPath gpPath, System.Drawing.Drawing2D.Matrix transf)
	{
		OverlayLayer.OverlayEntry entry = this.FindEntry(nHitTarget);
		if (entry == null)
		{
			entry = this.CreateEntry(nHitTarget);
		}
		GraphicsPath graphicsPath = (GraphicsPath)gpPath.Clone();
		graphicsPath.Transform(transf);
		entry.AddPending(graphicsPath);
	}

	/// <summary>
	/// Matching is by reference, so equal but distinct nodes get separate entries.
	/// </summary>
	private OverlayLayer.OverlayEntry FindEntry(ContainerNode nHitTarget)
	{
		foreach (OverlayLayer.OverlayEntry layer in this.entries)
		{
			if (!object.ReferenceEquals(layer.Target(), nHitTarget))
			{
				continue;
			}
			return layer;
		}
		return null;
	}

	private OverlayLayer.OverlayEntry CreateEntry(ContainerNode nHitTarget)
	{
		OverlayLayer.OverlayEntry entry = new OverlayLayer.OverlayEntry(nHitTarget);
		this.entries.Add(entry);
		return entry;
	}

	/// <summary>
	/// Registering twice with no AddPath in between commits a null pending list, clearing that
	/// node's committed paths.
	/// </summary>
	public void RegisterTarget(ContainerNode nHitTarget)
	{
		if (this.FindEntry(nHitTarget) == null)
		{
			this.CreateEntry(nHitTarget);
			return;
		}
		this.FindEntry(nHitTarget).Commit();
	}

	void IOverlay.Register(ContainerNode nHitTarget)
	{
		this.RegisterTarget(nHitTarget);
	}

	public bool IsSuppressed()
	{
		return false;
	}

	public Rectangle Bounds()
	{
		GraphicsPath graphicsPath = new GraphicsPath();
		foreach (OverlayLayer.OverlayEntry layer in this.entries)
		{
			System.Drawing.Drawing2D.GraphicsPath[] graphicsPathArray = layer.Committed();
			for (int i = 0; i < graphicsPathArray.Length; i++)
			{
				GraphicsPath graphicsPath1 = graphicsPathArray[i];
				graphicsPath.AddRectangle(graphicsPath1.GetBounds());
			}
			System.Drawing.Drawing2D.GraphicsPath[] graphicsPathArray1 = layer.Pending();
			for (int j = 0; j < graphicsPathArray1.Length; j++)
			{
				GraphicsPath graphicsPath2 = graphicsPathArray1[j];
				graphicsPath.AddRectangle(graphicsPath2.GetBounds());
			}
		}
		RectangleF bound = graphicsPath.GetBounds();
		graphicsPath.Dispose();
		// Rounds each value up and pads by 10 per side: bounds (2.3, 4.1, 10.2, 5) give X 3-10 =
		// -7, Y 5-10 = -5, width 11+20 = 31, height 5+20 = 25.
		return new Rectangle(new System.Drawing.Point((int)Math.Ceiling((double)bound.X) - 10, (int)Math.Ceiling((double)bound.Y) - 10), new System.Drawing.Size((int)Math.Ceiling((double)bound.Width) + 20, (int)Math.Ceiling((double)bound.Height) + 20));
	}

	/// <summary>
	/// Owns every path in both lists; lists are created on first use, and the accessors return
	/// fresh arrays, empty when a list is null.
	/// </summary>
	private class OverlayEntry : IDisposable
	{
		private readonly ContainerNode target;

		private ArrayList committed;

		private ArrayList pending;

		public OverlayEntry(ContainerNode target)
		{
			this.target = target;
		}

		public void Dispose()
		{
			if (this.committed != null)
			{
				foreach (GraphicsPath graphicsPath in this.committed)
				{
					graphicsPath.Dispose();
				}
			}
			if (this.pending != null)
			{
				foreach (GraphicsPath graphicsPath1 in this.pending)
				{
					graphicsPath1.Dispose();
				}
			}
		}

		public ContainerNode Target()
		{
			return this.target;
		}

		public System.Drawing.Drawing2D.GraphicsPath[] Committed()
		{
			if (this.committed == null)
			{
				return new System.Drawing.Drawing2D.GraphicsPath[0];
			}
			else
			{
				return (System.Drawing.Drawing2D.GraphicsPath[])this.committed.ToArray(typeof(System.Drawing.Drawing2D.GraphicsPath));
			}
		}

		public System.Drawing.Drawing2D.GraphicsPath[] Pending()
		{
			if (this.pending == null)
			{
				return new System.Drawing.Drawing2D.GraphicsPath[0];
			}
			else
			{
				return (System.Drawing.Drawing2D.GraphicsPath[])this.pending.ToArray(typeof(System.Drawing.Drawing2D.GraphicsPath));
			}
		}

		public void AddPending(System.Drawing.Drawing2D.GraphicsPath gpPath)
		{
			if (this.pending == null)
			{
				this.pending = new ArrayList();
			}
			this.pending.Add(gpPath);
		}

		/// <summary>
		/// Old committed paths are disposed before pending takes their place, and pending restarts
		/// as null.
		/// </summary>
		public void Commit()
		{
			if (this.committed != null)
			{
				foreach (GraphicsPath graphicsPath in this.committed)
				{
					graphicsPath.Dispose();
				}
			}
			this.committed = this.pending;
			this.pending = null;
		}
	}
}
