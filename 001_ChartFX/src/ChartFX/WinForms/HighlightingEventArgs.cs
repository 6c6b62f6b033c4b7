using System;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Raised before a chart element gets highlighted: the element about to be highlighted and the
	/// resolver that decides the highlight state of every item. A handler may replace the resolver.
	/// </summary>
	public class HighlightingEventArgs : HitTestEventArgs
	{
		IHighlightResolver resolver;

		/// <summary>The args of a highlight that comes from no mouse event.</summary>
		public HighlightingEventArgs(object hit) : this(new MouseEventArgs(MouseButtons.None, 0, 0, 0, 0), hit)
		{
		}

		public HighlightingEventArgs(MouseEventArgs e, object hit) : base(e, null, hit)
		{
		}

		/// <summary>The resolver that decides which items are highlighted, normal or dimmed.</summary>
		public IHighlightResolver Resolver
		{
			get { return resolver; }
			set { resolver = value; }
		}
	}
}
