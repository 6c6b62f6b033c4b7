using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Joins a bar of the chart (the legend box or the data grid) to the chart's highlight: the bar
	/// hears the chart's highlight events while it is shown, and its mouse moves, hovers, clicks and
	/// leaves go to the chart's highlight manager.
	/// </summary>
	[TypeConverter(typeof(ExpandableObjectConverter))]
	public class HighlightLegendAttributes : IRequiresAmbient, IPersistable
	{
		IAmbient ambient;
		IGridHost target;
		Control control;
		bool visible = true;
		IHighlightManager hooked;
		HighlightEventHandler handler;

		internal HighlightLegendAttributes()
		{
		}

		internal HighlightLegendAttributes(IGridHost target)
		{
			this.target = target;
		}

		#region Host

		/// <summary>The bar that hears the highlight events.</summary>
		internal IGridHost Target
		{
			get { return target; }
			set
			{
				Unhook();
				target = value;
				Hook();
			}
		}

		/// <summary>The control the bar is painted on; the hover position is read from it.</summary>
		internal Control Control
		{
			get { return control; }
			set { control = value; }
		}

		/// <summary>The chart's highlight manager, or null before the bar is on a chart.</summary>
		internal IHighlightManager HighlightManager
		{
			get { return ambient == null ? null : ambient.HighlightManager; }
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			Unhook();
			this.ambient = ambient;
			Hook();
		}

		/// <summary>A hidden bar stops hearing the highlight events; shown again, it hears them.</summary>
		internal void SetVisible(bool visible)
		{
			this.visible = visible;
			if (visible)
				Hook();
			else
				Unhook();
		}

		void Hook()
		{
			IHighlightManager manager = HighlightManager;
			if (manager == null || target == null || !visible || hooked != null)
				return;
			handler = new HighlightEventHandler(target.a);
			manager.Highlighted += handler;
			hooked = manager;
		}

		void Unhook()
		{
			if (hooked == null)
				return;
			hooked.Highlighted -= handler;
			hooked = null;
			handler = null;
		}

		/// <summary>
		/// A change of the whole highlight (its mode or look) repaints the bar.
		/// </summary>
		internal void OnModeChanged(HighlightModes mode)
		{
			DockableBar bar = target as DockableBar;
			if (bar != null)
				bar.Repaint();
		}

		#endregion Host

		#region Mouse

		internal void OnMouseMove(MouseEventArgs e, IHighlightSource source)
		{
			IHighlightManager manager = HighlightManager;
			if (manager != null)
				manager.OnMouseMove(e.X, e.Y, source);
		}

		/// <summary>
		/// A left click ends the highlight and ignores the source until the mouse moves on, as a
		/// click on the chart does.
		/// </summary>
		internal void OnMouseUp(MouseEventArgs e, IHighlightSource source)
		{
			IHighlightManager manager = HighlightManager;
			if (manager == null || e.Button != MouseButtons.Left)
				return;
			manager.ClearHighlight(null);
			manager.Ignore(source);
		}

		internal void OnMouseEnter(IHighlightSource source)
		{
			IHighlightManager manager = HighlightManager;
			if (manager != null)
				manager.OnMouseEnter(source);
		}

		internal void OnMouseLeave(IHighlightSource source)
		{
			IHighlightManager manager = HighlightManager;
			if (manager != null)
				manager.OnMouseLeave(source);
		}

		internal void OnMouseHover(IHighlightSource source)
		{
			IHighlightManager manager = HighlightManager;
			if (manager != null && control != null)
				manager.OnMouseHover(control, source);
		}

		#endregion Mouse

		#region Lock

		/// <summary>Holds (1) or releases (-1) the current highlight.</summary>
		internal int Lock(int lockCount)
		{
			IHighlightManager manager = HighlightManager;
			return manager == null ? 0 : manager.Lock(lockCount);
		}

		/// <summary>Highlights one point of a series (point -1: the whole series) at once.</summary>
		internal void HighlightPoint(Chart chart, int series, int point)
		{
			IHighlightManager manager = HighlightManager;
			if (manager == null || chart == null)
				return;
			HighlightEventArgs args = new HighlightEventArgs(HighlightModes.Immediate);
			args.Resolver = new SeriesPointResolver(chart, series, point);
			manager.HighlightItem(target, args);
		}

		/// <summary>Removes the highlight this bar set.</summary>
		internal void ClearHighlight()
		{
			IHighlightManager manager = HighlightManager;
			if (manager != null)
				manager.ClearHighlight(target);
		}

		#endregion Lock

		void IPersistable.Serialize(bool storing, IPersistBase persist)
		{
			Serialize(storing, persist);
		}

		internal virtual void Serialize(bool storing, IPersistBase persist)
		{
		}
	}
}
