using System;
using System.Drawing;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// One layout pass of a frame's docked bars. Each bar takes its strip off the remaining client rectangle
	/// (m_rect) and, while the border's area is still to be found (m_bCalcDraw), off the background
	/// rectangle (m_rectBack) as well. The first bar drawn inside the border fixes the border's area
	/// (m_rectDraw) at what remains; Begin does it at the end when no bar did.
	/// </summary>
	public class BarLayoutEventArgs : EventArgs
	{
		public IAdornment m_adornment;
		public IAdornmentHost m_host;
		public IGraphicsEx m_gx;
		public LayoutFlag m_flags;
		public Rectangle m_rect;
		public Rectangle m_rectBack;
		public Rectangle m_rectDraw;
		public Rectangle m_rectLastBar;
		public Rectangle m_rectLastBarClient;
		public bool m_bCalcDraw = true;
		// False when the border's area is fixed by the frame and the bars may not move it.
		public bool m_bFixDraw = true;

		public BarLayoutEventArgs(IAdornment adornment, IAdornmentHost host, ref Rectangle rect, IGraphicsEx gx, LayoutFlag flags)
		{
			m_adornment = adornment;
			m_host = host;
			m_rect = rect;
			m_rectBack = rect;
			m_rectDraw = rect;
			m_gx = gx;
			m_flags = flags;
		}

		/// <summary>The border starts around what remains: its area is fixed there and the client moves inside it.</summary>
		public void DrawBackground()
		{
			m_bCalcDraw = false;
			if (!m_bFixDraw)
				return;
			m_rectDraw = m_rect;
			if (m_adornment != null)
				m_adornment.RecalcLayout(AdornmentItem.Window, ref m_rectDraw, ref m_rect, 0);
		}

		public void Begin()
		{
			DrawBackground();
		}
	}
}
