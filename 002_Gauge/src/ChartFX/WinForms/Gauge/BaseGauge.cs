using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using ChartFX.WinForms.Gauge.Rendering.Core;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// Base of the gauge controls. Before each paint every element rebuilds its node of the drawing
	/// tree; the tree is then drawn through the gauge's rendering system. A gauge whose type asks
	/// for a licence is made only with one: LicenseManager.Validate throws without it.
	/// </summary>
	public abstract class BaseGauge : Control, ISupportInitialize, ImageRenderContext
	{
		internal static readonly Palette DefaultPalette = new Palette("Default");

		private readonly License license;

		private Palette palette = DefaultPalette;

		private RenderingSystem renderingSystem;

		private int initializing;

		protected BaseGauge()
		{
			// Validate throws when the type asks for a licence and none is found, so construction
			// stops before the gauge is set up.
			this.license = LicenseManager.Validate(GetLicensedType(this.GetType()), this);
			this.SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
		}

		/// <summary>
		/// The type the licence is asked for: the nearest type of the gauge's hierarchy that names a
		/// licence provider, so a class derived from a licensed gauge needs the same licence; a gauge
		/// none of whose types names one is the type itself.
		/// </summary>
		private static Type GetLicensedType(Type type)
		{
			for (Type current = type; current != null && current != typeof(BaseGauge); current = current.BaseType)
			{
				if (current.IsDefined(typeof(LicenseProviderAttribute), false))
				{
					return current;
				}
			}
			return type;
		}

		/// <summary>The colours elements without a colour of their own are drawn in.</summary>
		[NotifyParentProperty(true)]
		public Palette Palette
		{
			get { return this.palette; }
			set
			{
				this.palette = value != null ? value : DefaultPalette;
				this.Invalidate();
			}
		}

		/// <summary>
		/// The rendering system of the paint under way, or of a view of the gauge's current size
		/// between paints.
		/// </summary>
		internal RenderingSystem RenderingSystem
		{
			get
			{
				if (this.renderingSystem == null)
				{
					this.renderingSystem = (RenderingSystem)this.CreateRenderingSystemFactory().Create(this);
				}
				return this.renderingSystem;
			}
		}

		internal abstract RenderingSystemFactory CreateRenderingSystemFactory();

		/// <summary>The nodes of the gauge's elements, each given its layer, for one paint.</summary>
		internal abstract ContainerNode BuildTree();

		/// <summary>Places the nodes once they are up to date, before they are drawn.</summary>
		internal virtual void ArrangeTree(ContainerNode tree)
		{
		}

		/// <summary>Replaces the rendering system, or drops it when null.</summary>
		internal void SetRenderingSystem(RenderingSystem value)
		{
			this.DropRenderingSystem();
			this.renderingSystem = value;
		}

		internal bool IsInitializing
		{
			get { return this.initializing > 0; }
		}

		Size ImageRenderContext.Size
		{
			get { return this.ClientSize; }
		}

		Size ImageRenderContext.PhysicalSize
		{
			get { return this.ClientSize; }
		}

		int ImageRenderContext.Resolution
		{
			get { return 96; }
		}

		void ISupportInitialize.BeginInit()
		{
			this.initializing++;
		}

		void ISupportInitialize.EndInit()
		{
			if (this.initializing > 0)
			{
				this.initializing--;
			}
			if (this.initializing == 0)
			{
				this.Invalidate();
			}
		}

		protected override void OnResize(EventArgs e)
		{
			this.DropRenderingSystem();
			base.OnResize(e);
		}

		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);
			if (this.IsInitializing || this.ClientSize.Width <= 0 || this.ClientSize.Height <= 0)
			{
				return;
			}
			this.DropRenderingSystem();
			RenderingSystem system = this.RenderingSystem;
			ContainerNode tree = this.BuildTree();
			((IPathNode)tree).Refresh(new DigitalUpdateEventArgs(new GaugeCanvas(), this.ClientSize.Width));
			this.ArrangeTree(tree);
			e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
			using (Matrix matrix = system.GetMatrix())
			{
				e.Graphics.MultiplyTransform(matrix, MatrixOrder.Prepend);
			}
			using (ChartFX.WinForms.Internal.GraphicsEx graphics = new ChartFX.WinForms.Internal.GraphicsEx(e.Graphics, false))
			{
				tree.Paint(graphics);
			}
			e.Graphics.ResetTransform();
		}

		private void DropRenderingSystem()
		{
			if (this.renderingSystem != null)
			{
				this.renderingSystem.Dispose();
				this.renderingSystem = null;
			}
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				this.DropRenderingSystem();
				if (this.license != null)
				{
					this.license.Dispose();
				}
			}
			base.Dispose(disposing);
		}
	}
}
