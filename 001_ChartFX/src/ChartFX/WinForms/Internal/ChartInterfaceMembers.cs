/*
 * Declares interface members whose signatures use the chart's concrete classes, spread over many
 * namespace blocks. Several interfaces, among them ICommandCollection, IChartCompatible and
 * IDockableBar, are reopened once per member, and the partial modifier lets the compiler merge
 * each into one interface. The members cover gallery painting and hit testing, legend iteration,
 * highlighting, data and axis ambients, 3D drawing, the dockable frame, and the command
 * collection's menus and events. Much of the traffic runs through out and ref parameters, so
 * implementers must keep their assignment rules.
 */
using System;
using System.Drawing;
using ChartFX.WinForms.Internal.Highlight;
using ChartFX.WinForms.Internal.UI;

namespace ChartFX.WinForms.Internal
{
	// The members of the chart's interfaces that name the chart's own classes in their signatures.

	public partial interface IGalleryType
	{
		/// <summary>
		/// GetAttr and Paint both take the depth and a PaintMarkBase; Paint returns nothing
		/// directly and reports what it drew only through its two counters.
		/// </summary>
		object GetAttr(int depth, GalleryAttribute attr, object o, PaintMarkBase paint);
		/// <summary>
		/// As out parameters, nSeriesPainted and nPointsPainted must be assigned on every path,
		/// even when nothing is drawn.
		/// </summary>
		void Paint(int depth, PaintMarkBase paint, out int nSeriesPainted, out int nPointsPainted);
	}

	public partial interface IGalleryTypeEx
	{
		/// <summary>
		/// Activate gets the Chart along with the gallery and series, while CanActivate sees only
		/// the two indexes.
		/// </summary>
		void Activate(int galleryIndex, bool activate, int series, Chart chart);
		bool CanActivate(int gallery, int series);
	}

	public partial interface IGalleryTypeHitTest
	{
		/// <summary>
		/// obj is an out parameter, so an implementation must set it even when it returns false for
		/// a miss at (x, y).
		/// </summary>
		bool HitTest(int nGallery, PaintMarkBase ms, int x, int y, out IUIObject obj);
	}

	public partial interface ILegendItem
	{
		PointAttributes Attributes { get; }
	}

	public partial interface IContainerX
	{
		AttributesBase GetAttributesBase(int series, int point, object item);
	}

	public partial interface IData
	{
		SeriesAttributesCollection GetSeriesAttributes();
	}

	public partial interface IDataProviderEx
	{
		FieldMapCollection TransformFieldMap(FieldMapCollection fieldMap);
		object GetDataSource(Chart chart);
	}

	public partial interface IHighlightManager
	{
		void ApplyHighlight(AttributesBase attrib);
	}

	public partial interface ILegendItemCollection
	{
		bool DrawLine(PaintMarkBase markInfo);
		/// <summary>
		/// bInvertedSeries is ref: the implementation reads the caller's flag and may overwrite it,
		/// and the caller sees the new value.
		/// </summary>
		void BeforeLoop(PaintMarkBase markInfo, bool paintValues, bool assignedX, ref bool bInvertedSeries);
		void AfterLoop(PaintMarkBase markInfo);
		/// <summary>
		/// All four out values, the two labels, the legend item and currentPoint, must be assigned
		/// on every return, including a false one.
		/// </summary>
		bool NextItem(PaintMarkBase markInfo, bool canAssignByX, out string stringSeriesLabel, out string stringPointLabel, out ILegendBoxItem legend, out int currentPoint);
		bool GetHighlightArgs(Chart sender, int point, HighlightEventArgs args);
	}

	public partial interface IScrollBarContainer
	{
		void UpdateScrollPosition(EmbeddedScrollBar scrollBar);
	}

	internal partial interface IPropertyPageProvider
	{
		OptionsPage[] CreatePages(OptionsDialog dialog);
	}
}

namespace ChartFX.WinForms.Internal.Highlight
{
	public partial interface IHighlightObject
	{
		bool IsHighlight(Chart chart, object obj, HighlightEventArgs e);
	}

	public partial interface IHighlightSource
	{
		bool IsHighlight(Chart chart, Point point, HighlightEventArgs args);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IHighlightResolver
	{
		HighlightingEventArgs GetHighlightingEventArgs();
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IFrameClient
	{
		void LayoutClient(BarLayoutEventArgs evtArgs, LayoutClientState state);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IDockableBar
	{
		/// <summary>
		/// paintInfo goes by ref, so changes the bar makes to it reach the caller; the bool result
		/// is its only other answer.
		/// </summary>
		bool Paint(PaintBar paintBar, ref PaintInfo paintInfo);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IDockableBar
	{
		void RecalcLayout(BarLayoutEventArgs e);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IDataSheetAware
	{
		void SetDataSheet(DataSheet sheet);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		void OnRederItem(RenderItemCmdEventArgs e);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		void OnMeasureItem(MeasureItemCmdEventArgs e);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		void OnCommandEvent(CommandsEventArgs e);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		Command GetCommandFromIndex(int cmdIndex);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IChartCompatible
	{
		void OnMouseDoubleClick(HitTestEventArgs evtargs);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IChartCompatible
	{
		void OnMouseClick(HitTestEventArgs evtargs);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IChartCompatible
	{
		void OnMouseMove(HitTestEventArgs evtargs);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IChartCompatible
	{
		void OnMouseUp(HitTestEventArgs evtargs);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IChartCompatible
	{
		void OnMouseDown(HitTestEventArgs evtargs);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IAdornmentHost
	{
		/// <summary>
		/// rect and pi are both ref, so a host can change the rectangle or the paint state and the
		/// caller goes on with the changed values.
		/// </summary>
		void PaintBackground(ref PaintInfo pi, ref Rectangle rect, DockBorder Borders);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IAdornment
	{
		/// <summary>
		/// ChartUtilities' background painters set clrBack on info, pass paintInfo.adornmentInfo as
		/// info together with paintInfo, so both ref parameters reach the same data, and ignore the
		/// returned AdornmentFlags.
		/// </summary>
		AdornmentFlags Draw(AdornmentItem item, IGraphicsEx graphics, ref Rectangle rect, ref AdornmentInfo info, ref PaintInfo paintInfo);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IUIPaint
	{
		void PaintImage(IGraphicsEx graphics, int imageId, HiliteFlags highlightFlags, CommandStates state, ref Rectangle bounds, ref CommandPaint data);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface IUIObject
	{
		void OnCommandEvent(object sender, CommandsEventArgs e, ref bool handled);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandUI
	{
		void ShowMenu(object hwndOwner, Point p, ICommandCollection commands, ICommand command, CommandEventHandler commandHandler, CommandMenuFlags commandMenuFlags, CommandEventHandler commandHandlerExt, IUIObject uiObject);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		event RenderItemCmdEventHandler RenderItem;
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		event MeasureItemCmdEventHandler MeasureItem;
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		event DrawItemCmdEventHandler DrawItem;
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		event CommandEventHandler CommandChange;
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		event CommandEventHandler CommandEvent;
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		/// <summary>
		/// Argument order differs from PushCommand below: here the command comes first and the
		/// detachable object third.
		/// </summary>
		void ShowCommandMenu(ICommand cmd, int index, object detachableObject, Point screen, CommandEventHandler handler, CommandMenuFlags flags, IUIObject uiObject);
	}
}

namespace ChartFX.WinForms.Internal
{
	public partial interface ICommandCollection
	{
		void PushCommand(object detachableObject, int index, ICommand cmd, Point screen, CommandEventHandler handler, CommandMenuFlags flags);
	}

	public partial interface IAmbient
	{
		ScaleInfoBase ScaleInfo { get; }
		AttributesBase GlobalAttributes { get; }
		/// <summary>
		/// Both axes come back as out values, so each implementation must assign them for any
		/// series it is given.
		/// </summary>
		void GetSeriesAxes(int series, out AxisX axisX, out AxisY axisY);
		void ReplaceAxis(Axis oldAxis, Axis newAxis);
	}

	public partial interface IDataAmbient
	{
		void SetData(DataValues data);
		void DataChanged(DataValues data);
		void DataSizeChanged(DataValues data);
		void ResetAxesScale();
		void AdjustAxesScale();
		bool FitNewValue(Axis axis, int fromSeries, int toSeries, double value);
		bool IsSeriesStacked(int series);
		void RemoveSeriesAttributes(int series);
		SeriesAttributesCollection GetSeriesAttributes(DataValues data);
		ILabelCollection GetValuesLegend(DataValues data, bool forceAlloc);
		void ReadFromDataProvider(IDataProvider provider);
		void ChangeDataSourceAtDesignTime();
	}

	public partial interface IEngine3D
	{
		/// <summary>
		/// The bool answer comes with result, which must be set even when the point is not visible.
		/// </summary>
		bool IsVisible(int x, int y, int z, out Point3D result);
		void Polygon3D(IGraphicsEx g, Point3D[] points, int count, Brush brush, Pen pen);
		void DrawLine(IGraphicsEx g, Pen pen, int x1, int y1, int z1, int x2, int y2, int z2);
		void MoveTo3D(IGraphicsEx g, int x, int y, int z);
		void LineTo3D(IGraphicsEx g, Pen pen, int x, int y, int z);
		void Trapezoid(IGraphicsEx g, Point3D from, Point3D to, Brush brush, Pen pen, Brush shadeBrush, Face face, Flag3D flags, int bottomOffset, int topOffset);
	}

	public partial interface IFrame : IDisposable
	{
		IAdornment Border { get; set; }
		IAdornment Background { get; set; }
		int IgnoreLayout { get; set; }
		bool HasSize { get; set; }
		bool FullBorder { get; }
		Point Origin { get; }
		void Add(IDockableBar bar, bool designMode);
		void PostAdd(IDockableBar bar);
		void DeleteAll(bool disposing, object controlMain);
		void AddObjectToShow(object objToShow);
		void SendBarEvent(BarEvent barEvent, object objParam);
		void RecalcLayout(IGraphicsEx gx, LayoutFlag flags);
		/// <summary>
		/// Paint and PaintInClient each take a PaintBar and return one, with r passed by ref so the
		/// area can be changed for the caller.
		/// </summary>
		PaintBar Paint(IGraphicsEx gx, ref Rectangle r, PaintBar paintBar);
		PaintBar PaintInClient(IGraphicsEx gx, ref Rectangle r, PaintBar paint);
		IAdornment GetAdornmentInfo(ref AdornmentInfo info);
	}
}
