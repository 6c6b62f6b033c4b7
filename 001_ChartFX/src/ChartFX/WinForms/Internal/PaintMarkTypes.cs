using System;
using System.Drawing;

namespace ChartFX.WinForms.Internal
{
	/// <summary>What the painter knows of the point it is on and of the objects it made for it.</summary>
	[Flags]
	public enum PaintMarkFlags
	{
		UseXData = 0x1,
		InBetween = 0x2,
		ChangedAttr = 0x4,
		// CreateGDIObjects clears both together (24) before making a new pen or brush.
		NewPen = 0x8,
		NewBrush = 0x10,
		FirstStack = 0x20,
		LastStack = 0x40,
		MiddleStack = 0x80,
		HighlightSeries = 0x100,
		HighlightPoint = 0x200,
		HighlightMarker = 0x400,
		NoHighlightAttr = 0x800,
	}

	/// <summary>How values pile up while painting: on top of the series before, per value, per series.</summary>
	[Flags]
	public enum ACCUMFLAG
	{
		None = 0,
		Accumulate = 0x1,
		PerValue = 0x2,
		PerSeries = 0x4,
		ReplacePercentage = 0x8,
	}

	/// <summary>Where a pane's next series goes: its side-by-side slot and its cluster.</summary>
	public struct PaneLayout
	{
		public int Side;
		public int Cluster;
	}

	/// <summary>How far a pane's plot area lies from the chart's minimum and maximum pixel.</summary>
	public struct PaneOffset
	{
		public int OffsetFromMin;
		public int OffsetFromMax;
	}

	/// <summary>Per pane: the side-by-side slot and the cluster of the series being painted.</summary>
	public struct PanelData
	{
		public int nSide;
		public int nCluster;
	}
}
