/*
 * Keeps dockable bars as children of a host control, mirroring each add and remove done by the
 * base frame. The host passed to the constructor must be a Control, since it is cast directly.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ChartFX.WinForms.Internal
{
	public sealed class DockableFrame : DockableFrameCore
	{
		Control container;
		Control.ControlCollection controls;

		internal DockableFrame (IFrameClient container)
			: base (container)
		{
			this.container = (Control)container;
			this.controls = this.container.Controls;
		}

		public override void Add (IDockableBar bar, bool designMode)
		{
			// In design mode the bar's control is disabled before it joins the host, so it ignores
			// input there.
			if (designMode)
				bar.Control.Enabled = false;
			controls.Add (bar.Control);
			base.Add (bar, designMode);

			// Runs after the base frame registers the bar, telling it whether the host is
			// currently visible.
			bar.BarEvent (BarEvent.ParentVisible, container.Visible);
		}

		public override void PostAdd (IDockableBar bar)
		{
			Ambient.RecalcLayout ();
		}

		public override void DeleteAll (bool disposing, object controlMain)
		{
			if (disposing) {
				// Walks backwards because disposing a child control removes it from its parent's
				// collection, shifting later indices.
				for (int i = controls.Count - 1; i >= 0; i--) {
					Control control = controls[i];
					control.Dispose ();
				}
			}
			controls.Clear ();
			if (disposing) {
				foreach (object o in this.Bars) {
                    System.IDisposable disposable = o as System.IDisposable;
					if (disposable != null)
						disposable.Dispose ();
				}
			}
			base.DeleteAll (disposing, controlMain);
		}

		public override void RemoveBar (IDockableBar barImpl)
		{
			controls.Remove (barImpl.Control);
			base.RemoveBar (barImpl);
		}

		internal Control.ControlCollection Controls {
			get { return controls;  }
			set { controls = value; }
		}

		internal Control Container {
			get {
				return container;
			}
		}

		/// <summary>
		/// The frame's area is always the host's display rectangle; assignments are ignored.
		/// </summary>
		public override System.Drawing.Rectangle OutsideRectangle {
			get {
				return container.DisplayRectangle;
			}

			set {
			}
		}
	}
}
