/*
 * Adds to four partial interfaces the members for painting and measuring command items, finding a
 * command by its id, and painting a frame's client area. ICommandPaint is IDisposable, so whoever
 * creates a painter must dispose it.
 */
using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	// Members of the command interfaces that the toolbar, the menus and the command collection call.

	public partial interface ICommandPaint : IDisposable
	{
		void SyncSystem(bool fDefault, ChartFX.WinForms.CommandStyles style);
		void SetImage(Image img, int wImg, int hImg);
		/// <summary>
		/// The rectangle and the CommandPaint are passed by reference, so an implementation may
		/// change them and the caller sees the change.
		/// </summary>
		void Paint(ICommandCollection cmds, IGraphicsEx gx, ref Rectangle r, CommandPaintFlags flags, ICommand cmd, HiliteFlags hiliteFlags, ref CommandPaint cmdPaint, int nCmd, int nExtra);
		void OnMeasureItem(ICommandCollection cmds, MeasureItemCmdEventArgs e, CommandPaintFlags flags, ICommand cmd, int nCmd);
		void OnDrawItem(ICommandCollection cmds, DrawItemCmdEventArgs e, CommandPaintFlags flags, ICommand cmd, int nCmd);
		Size SizeFull { get; }
		Size SizeGap { get; }
		int SeparatorGap { get; }
		int SelectorBox { get; }
	}

	public partial interface ICommandCollection
	{
		Font Font { get; }
		Command this[int commandId] { get; }
	}

	public partial interface IFrameClient : IFrameAmbient
	{
		void GetAdornmentInfo(ref AdornmentInfo info);
		void PaintClient(PaintBar paintBar, IGraphicsEx gx, ref Rectangle r);
	}

	public partial interface IDockableBar
	{
		bool PaintTest(LayoutFlag layoutFlags);
	}
}
