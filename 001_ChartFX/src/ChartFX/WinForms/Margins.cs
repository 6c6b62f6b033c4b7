using System;
using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// The chart's plot area margins. A side of -1 is laid out automatically; while all four are
	/// automatic the margins count as Auto and are not written by the designer.
	/// </summary>
	public sealed class Margins : IRequiresAmbient
	{
		IAmbient ambient;
		int left = -1;
		int top = -1;
		int right = -1;
		int bottom = -1;

		internal Margins(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			this.ambient = ambient;
		}

		[DefaultValue(-1)]
		public int Left
		{
			get { return left; }
			set { left = value; Changed(); }
		}

		[DefaultValue(-1)]
		public int Top
		{
			get { return top; }
			set { top = value; Changed(); }
		}

		[DefaultValue(-1)]
		public int Right
		{
			get { return right; }
			set { right = value; Changed(); }
		}

		[DefaultValue(-1)]
		public int Bottom
		{
			get { return bottom; }
			set { bottom = value; Changed(); }
		}

		/// <summary>True while every side is laid out automatically.</summary>
		[Browsable(false)]
		public bool Auto
		{
			get { return left == -1 && top == -1 && right == -1 && bottom == -1; }
		}

		public void Reset()
		{
			left = top = right = bottom = -1;
			Changed();
		}

		void Changed()
		{
			if (ambient != null)
				ambient.Repaint(RepaintFlags.Layout | RepaintFlags.Chart);
		}
	}
}
