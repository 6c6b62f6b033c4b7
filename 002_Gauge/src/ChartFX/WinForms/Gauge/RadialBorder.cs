using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// The round border of a radial gauge: a ring of the border's width around the gauge's face, in
	/// the border's colour. The style names its image in the resource library; the ring stands for
	/// any style whose image is not among the library's.
	/// </summary>
	public sealed class RadialBorder : Border
	{
		private static readonly RadialBorderStyle DefaultStyle = RadialBorderStyle.CircularBorder01;

		private RadialBorderStyle style = DefaultStyle;

		public RadialBorder(Gauge gauge) : base(gauge)
		{
		}

		[NotifyParentProperty(true)]
		public RadialBorderStyle Style
		{
			get { return this.style; }
			set
			{
				this.style = value != null ? value : DefaultStyle;
				this.Refresh();
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ShouldSerializeStyle()
		{
			return this.style != DefaultStyle;
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ResetStyle()
		{
			this.Style = DefaultStyle;
		}

		protected override void SerializeImpl(bool bSaving, ChartFX.WinForms.Internal.IPersistBase pers)
		{
			base.SerializeImpl(bSaving, pers);
			this.style = (RadialBorderStyle)this.DeserializeValue(bSaving, pers, this.style, DefaultStyle);
		}

		internal override void rootNode_Update(object sender, DigitalUpdateEventArgs e)
		{
			this.RootNode.Clear();
			if (!this.Visible)
			{
				return;
			}
			GraphicsPath ring = new GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate);
			ring.AddEllipse(-1f, -1f, 2f, 2f);
			float inner = 1f - this.Width;
			ring.AddEllipse(-inner, -inner, 2f * inner, 2f * inner);
			Color color = this.AppliedColorImpl;
			this.RootNode.AddNode(new FilledPath(ring, color, color.A));
		}
	}
}
