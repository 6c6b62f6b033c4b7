/*
 * Routes the chart's toolbar and menu commands into changes of chart state, and keeps each
 * command's checked and enabled flags in step with that state. Attach subscribes to the command
 * collection's CommandEvent, MeasureItem and DrawItem events. OnCommandEvent2 then passes each
 * command through HandleUserCommand, an optional owning UI object, DispatchCommand and finally
 * HandleMenuCommand, and raises the chart's changed-by-user event when bRet is still true.
 * UpdateCommandStates works in the other direction, reading chart properties into command flags
 * for whichever repaint flags are set. Most commands are found by subtracting
 * CommandId.FirstPredefined from their id to get a collection index.
 */
namespace ChartFX.WinForms
{
	using System;
	using System.Data;
	using System.Drawing;
	using System.Windows.Forms;
	using System.IO;

	using ChartFX.WinForms.Internal;

	internal class ChartCommandHandler
	{
		internal const CommandId FirstCustomCommand = CommandId.FirstPredefined + 511;
		internal const CommandId SecondCustomCommand = CommandId.FirstPredefined + 512;
		private const int RotationStep = 15;

		/// <summary>
		/// HandleUserCommand sends ids up to this value to the chart's user or internal command
		/// handlers; higher ids skip both and go straight to default dispatch.
		/// </summary>
		private const int LastPredefinedCommand = 30207;
		/// <summary>
		/// Gallery values above this are looked up in the collection by treating the gallery value
		/// as a command id, rather than through FindGalleryCommand.
		/// </summary>
		private const int LastBuiltInGallery = 20;
		/// <summary>
		/// Base id for the predefined gallery items: the Line command's sub-index is added to it,
		/// so sub-index 2 yields 29483 for SetSeriesGallery.
		/// </summary>
		private const int FirstGalleryCommand = 29481;
		/// <summary>
		/// Fixed collection indexes for commands that are addressed by position rather than by
		/// CommandId subtraction.
		/// </summary>
		private const int ClipboardCommandIndex = 17;
		private const int AxisOptionsCommandIndex = 95;
		private const int HelpCommandIndex = 97;
		private const int AboutCommandIndex = 98;
		/// <summary>
		/// Index of the first compaction item; the item for level n sits at this index plus n,
		/// matching the positions in m_compactLevelsDays.
		/// </summary>
		private const int FirstCompactCommandIndex = 119;

		private Chart m_chart;
		private IAmbient m_ambient;
		/// <summary>
		/// When set, the next command that reaches HandleUserCommand past the notification check
		/// releases the chart highlight and clears this flag.
		/// </summary>
		internal bool suppressNotify;
		/// <summary>
		/// Compaction levels in days, indexed by the CompactNone sub-index and by the offset from
		/// FirstCompactCommandIndex; index 0 means no compaction.
		/// </summary>
		private double[] m_compactLevelsDays = new double[] { 0d, 1d, 7d, 30d, 90d, 365d };

		internal ChartCommandHandler()
		{
		}

		/// <summary>
		/// Must run before any command events arrive, since every handler reads m_chart and
		/// m_ambient; both fields refer to the same chart, seen through two interfaces.
		/// </summary>
		internal void Attach( Chart c )
		{
			m_chart				= c;
			m_ambient			= c;
			ICommandCollection	cmds		= m_chart.Commands;

			cmds.CommandEvent	+= new CommandEventHandler( this.OnCommandEvent2 );
			cmds.MeasureItem	+= new MeasureItemCmdEventHandler( this.OnMeasureItem );
			AttachDrawItem( cmds );
		}

		/// <summary>
		/// Refreshes six consecutive axis commands starting at AxisGrid or AxisXGrid by
		/// incrementing the id. The order grid, interlaced, visible, show labels, vertical, two
		/// levels must therefore match the enum order. All six are enabled only when the current
		/// gallery has axes.
		/// </summary>
		internal void UpdateAxisCommands( ICommandCollection cmds, bool bAxisY )
		{
			Axis axis;
			CommandId id;
			if( bAxisY )
			{
				axis = m_chart.AxisY;
				id = CommandId.AxisGrid;
			}
			else
			{
				axis = m_chart.AxisX;
				id = CommandId.AxisXGrid;
			}

			Command cmd;
			bool bEnabled = (m_ambient.GlobalAttributes.typeProp & GalleryProp.Axis) != 0;
			cmd = cmds.GetCommandFromIndex( (int)id - (int)CommandId.FirstPredefined );
			cmd.Checked = axis.Grids.Major.Visible;
			cmd.Enabled = bEnabled;
			id++;
			cmd = cmds.GetCommandFromIndex( (int)id - (int)CommandId.FirstPredefined );
			cmd.Checked = axis.Grids.Interlaced;
			cmd.Enabled = bEnabled;
			id++;
			cmd = cmds.GetCommandFromIndex( (int)id - (int)CommandId.FirstPredefined );
			cmd.Checked = axis.Visible;
			cmd.Enabled = bEnabled;
			id++;
			cmd = cmds.GetCommandFromIndex( (int)id - (int)CommandId.FirstPredefined );
			// Checked means the labels are shown, so the HideText bit must be clear.
			cmd.Checked = (axis.Style & AxisStyles.HideText) == 0;
			cmd.Enabled = bEnabled;
			id++;
			cmd = cmds.GetCommandFromIndex( (int)id - (int)CommandId.FirstPredefined );
			// The vertical-labels command counts as checked for any non-zero label angle, not only
			// for 90 degrees.
			cmd.Checked = axis.LabelAngle != 0;
			cmd.Enabled = bEnabled;
			id++;
			cmd = cmds.GetCommandFromIndex( (int)id - (int)CommandId.FirstPredefined );
			cmd.Checked = (axis.Style & AxisStyles.Show2Levels) != 0;
			cmd.Enabled = bEnabled;
		}

		/// <summary>
		/// Sets the bar command's check mark from IsBarVisible and returns the same value; callers
		/// pass null for a bar that is not serialized.
		/// </summary>
		internal static bool UpdateBarCommand( ICommandCollection cmds, IDockableBar bar, CommandId cmdId )
		{
			Command cmd;
			cmd = cmds.GetCommandFromIndex( (int)cmdId - (int)CommandId.FirstPredefined );
			bool b = ChartCommandRenderer.IsBarVisible( bar );
			cmd.Checked = b;
			return b;
		}

		/// <summary>
		/// Does nothing unless the chart serializes its commands. Each repaint flag refreshes its
		/// own group of commands, so a caller only pays for the groups it names.
		/// </summary>
		internal void UpdateCommandStates( RepaintFlags RePaintFlags )
		{
			if( !m_chart.ShouldSerializeCommands() )
				return;

			ICommandCollection cmds = m_chart.Commands;
			Command cmd;
			if( (RePaintFlags & RepaintFlags.NewGallery) != 0 )
			{
				Gallery gallery = m_ambient.GlobalAttributes.gallery;
				// A gallery value above the built-in range is also a command id;
				// GetCommandIndexFromID returns -1 when no such command exists, which leaves cmd
				// null and skips the check.
				if( (int)gallery > LastBuiltInGallery )
				{
					cmd = null;
					int cmdIndex = cmds.GetCommandIndexFromID( (int)gallery );
					if( cmdIndex != -1 )
						cmd = cmds.GetCommandFromIndex( cmdIndex );
				}
				else
					cmd = ChartCommandRenderer.FindGalleryCommand( cmds, gallery );
				if( cmd != null )
					cmd.Checked = true;
			}

			bool bHasAxis = (m_ambient.GlobalAttributes.typeProp & GalleryProp.Axis) != 0;

			if( (RePaintFlags & RepaintFlags.SerializeLoad ) != 0 )
			{
				cmd = cmds.GetCommandFromIndex( (int)CommandId.Font - (int)CommandId.FirstPredefined );
				cmd.Enabled = m_chart.IsChangeAllowed( AllowChanges.Fonts );
				bool enabled = m_chart.IsChangeAllowed( AllowChanges.Clipboard );
				cmd = cmds.GetCommandFromIndex( ClipboardCommandIndex );
				cmd.Enabled = enabled;
				enabled = m_chart.IsChangeAllowed( AllowChanges.Print );
				cmd = cmds.GetCommandFromIndex( (int)CommandId.Print - (int)CommandId.FirstPredefined );
				cmd.Enabled = enabled;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.PrintDialog - (int)CommandId.FirstPredefined );
				cmd.Enabled = enabled;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.PrintPreview - (int)CommandId.FirstPredefined );
				cmd.Enabled = enabled;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.PageSetup - (int)CommandId.FirstPredefined );
				cmd.Enabled = enabled;

				// Radio-style groups are selected by offsetting from the group's first command by
				// the enum value; for example, a Stacked value of 2 checks the command two
				// positions after StackedNo. Only the current item is set checked here.
				cmd = cmds.GetCommandFromIndex( (int)CommandId.StackedNo - (int)CommandId.FirstPredefined + (int)m_chart.AllSeries.Stacked );
				cmd.Checked = true;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.AxesNone - (int)CommandId.FirstPredefined + (int)m_chart.AxesStyle );
				cmd.Checked = true;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.FillModeSolid - (int)CommandId.FirstPredefined + (int)m_ambient.GlobalAttributes.fillMode );
				cmd.Checked = true;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.Antialiasing - (int)CommandId.FirstPredefined );
				cmd.Checked = m_chart.Antialiasing;

				cmd = cmds.GetCommandFromIndex( (int)CommandId.AxesSettings - (int)CommandId.FirstPredefined );
				cmd.Enabled = bHasAxis;
				cmd = cmds.GetCommandFromIndex( AxisOptionsCommandIndex );
				cmd.Enabled = bHasAxis;

				cmd = cmds.GetCommandFromIndex( (int)CommandId.PointLabels - (int)CommandId.FirstPredefined );
				cmd.Checked = m_ambient.GlobalAttributes.pointLabels.visible;
				UpdateBarCommand( cmds, m_chart.ShouldSerializeToolBar() ? m_chart.ToolBar : null, CommandId.ToolBar );
				UpdateBarCommand( cmds, m_chart.ShouldSerializeMenuBar() ? m_chart.MenuBar : null, CommandId.MenuBar );
				UpdateBarCommand( cmds, m_chart.ShouldSerializeDataGrid() ? m_chart.DataGrid : null, CommandId.DataGrid );
				UpdateBarCommand( cmds, m_chart.ShouldSerializeLegendBox() ? m_chart.LegendBox : null, CommandId.LegendBox );
				cmd = cmds.GetCommandFromIndex( (int)CommandId.RestoreDefaults - (int)CommandId.FirstPredefined );
				cmd.Enabled = m_chart.Personalize.CanRestore;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.SavePersonalized - (int)CommandId.FirstPredefined );
				cmd.Enabled = m_chart.Personalize.Enabled;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.LoadPersonalized - (int)CommandId.FirstPredefined );
				cmd.Enabled = m_chart.Personalize.Enabled;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.EditTitle - (int)CommandId.FirstPredefined );
				// Title editing is offered when title changes are allowed and either there is no
				// title yet (EditTitle then creates one) or the first title is not rich text.
				cmd.Enabled = m_chart.IsChangeAllowed( AllowChanges.Titles ) && ( m_chart.Titles.Count == 0 || !m_chart.Titles[0].RichText );
				// Help and About are forced to disabled and hidden on every load.
				cmd = cmds.GetCommandFromIndex( HelpCommandIndex );
				( (ICommand)cmd ).State = CommandStates.Disabled | CommandStates.Hidden;
				cmd = cmds.GetCommandFromIndex( AboutCommandIndex );
				( (ICommand)cmd ).State = CommandStates.Disabled | CommandStates.Hidden;
			}
			if( (RePaintFlags & RepaintFlags.ReInit) != 0 )
			{
				UpdateAxisCommands( cmds, true );
				UpdateAxisCommands( cmds, false );
				// Picks the first level whose day count reaches CompactedBy: CompactedBy 10 stops
				// at 30 days (index 3) and checks command index 122. A value above 365 leaves
				// selected at 0, which checks the no-compaction item.
				if( m_chart.AxisX.LabelsFormat.IsDate )
				{
					double cb = m_chart.Data.CompactedBy;
					int selected = 0;
					for( int e=0; e<m_compactLevelsDays.Length; e++ )
					{
						if( m_compactLevelsDays[e] >= cb )
						{
							selected = e;
							break;
						}
					}
					cmd = cmds.GetCommandFromIndex( FirstCompactCommandIndex + selected );
					cmd.Checked = true;
				}
			}
			if( (RePaintFlags & RepaintFlags.ResizeUI) != 0 )
			{
				bool b3D = m_chart.View3D.Enabled;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.Show3D - (int)CommandId.FirstPredefined );
				cmd.Checked = b3D;
				cmd.Enabled = ( ( m_ambient.GlobalAttributes.typeProp & GalleryProp.No3D ) == 0 ) && m_chart.IsChangeAllowed( AllowChanges.View3D );

				// Rotation view needs 3D on, rotation allowed, and a gallery that permits both 3D
				// and the 3D view; RotateX and RotateY additionally require the view to be rotated
				// already.
				bool be3DViewAvailable = b3D && m_chart.IsChangeAllowed( AllowChanges.Rotate ) && ( ( m_ambient.GlobalAttributes.typeProp & ( GalleryProp.No3D | GalleryProp.No3DView ) ) == 0 );
				cmd = cmds.GetCommandFromIndex( (int)CommandId.View3D - (int)CommandId.FirstPredefined );
				cmd.Enabled = be3DViewAvailable;
				cmd.Checked = m_chart.View3D.Rotated;
				be3DViewAvailable &= m_chart.View3D.Rotated;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.RotateX - (int)CommandId.FirstPredefined );
				cmd.Enabled = be3DViewAvailable;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.RotateY - (int)CommandId.FirstPredefined );
				cmd.Enabled = be3DViewAvailable;
				cmd = cmds.GetCommandFromIndex( (int)CommandId.Cluster - (int)CommandId.FirstPredefined );
				cmd.Checked = m_chart.View3D.Cluster;
				// Cluster can be toggled only in 3D, and only for galleries that neither force nor
				// forbid clustering.
				cmd.Enabled = b3D && ( ( m_ambient.GlobalAttributes.typeProp & ( GalleryProp.MustCluster | GalleryProp.NoCluster ) ) == 0 );
			}
			// Zoom is refreshed under either flag. It is enabled for galleries with axes or ones
			// that force zoom, but never while the 3D view is rotated.
			if( ( RePaintFlags & ( RepaintFlags.SerializeLoad | RepaintFlags.ResizeUI ) ) != 0 )
			{
				cmd = cmds.GetCommandFromIndex( (int)CommandId.Zoom - (int)CommandId.FirstPredefined );
				cmd.Enabled = ( bHasAxis || ( ( m_ambient.GlobalAttributes.typeProp & ( GalleryProp.ForcesZoom ) ) != 0 ) ) && !m_chart.View3D.Rotated;
				cmd.Checked = m_chart.Zoom;
			}
		}

		/// <summary>
		/// Returns true when the command is fully consumed. Notifications (nNotify non-zero) return
		/// false with bRet false, so they still reach DispatchCommand, for example the palette
		/// measurements, but never raise the changed event. Ids below FirstPredefined go to
		/// OnUserCommand and are always consumed; predefined ids are consumed only if
		/// OnInternalCommand marks them Handled. Otherwise InitializePersonalization runs before
		/// default handling.
		/// </summary>
		internal bool HandleUserCommand( CommandsEventArgs ce, out bool bRet )
		{
			bRet = true;
			if( ce.nNotify != 0 )
			{
				bRet = false;
				return false;
			}

			if( suppressNotify )
			{
				m_chart.ReleaseHighlight( false );
				suppressNotify = false;
			}

			if( ce.nID <= LastPredefinedCommand )
			{
				CommandUIEventArgs cueae = new CommandUIEventArgs( ce.nID, ce.nID2, (IHitTestElement)ce.uiObject );
				if( ce.nID < (int)CommandId.FirstPredefined )
				{
					m_chart.OnUserCommand( cueae );
					return true;
				}

				m_chart.OnInternalCommand( cueae );
				if( cueae.Handled )
					return true;
			}

			m_chart.InitializePersonalization();
			return false;
		}

		/// <summary>
		/// Commands without an owner, or owned by the draw window, go straight to DispatchCommand.
		/// Any other UI object handles the command first and must set bContinue to let default
		/// dispatch run as well.
		/// </summary>
		internal void OnCommandEvent2( object o, CommandsEventArgs ce )
		{
			IUIObject parent = ce.uiObject;
			bool bRet;
			if( HandleUserCommand( ce, out bRet ) )
				return;

			if( parent == null || parent == m_chart.DrawWindow )
				DispatchCommand( o, ce, ref bRet );
			else
			{
				// Cleared first so that default dispatch only follows when the object asks for it.
				ce.bContinue = false;
				parent.OnCommandEvent( o, ce, ref bRet );
				if( ce.bContinue )
					DispatchCommand( o, ce, ref bRet );
			}

			if( bRet )
				m_chart.RaiseChangedByUser();
		}

		/// <summary>
		/// Toggle commands flip the matching chart property. For grouped commands, nID2 carries the
		/// chosen sub-item, and it is cast directly to the target enum or used as an array index,
		/// so sub-item order must match those values.
		/// </summary>
		internal void DispatchCommand( object o, CommandsEventArgs ce, ref bool bRet )
		{		
			CommandId cmdId = (CommandId)ce.nID;
			int cmdId2 = ce.nID2;
			int angle;

			switch( cmdId )
			{
				case CommandId.Show3D:
					m_chart.View3D.Enabled = !m_chart.View3D.Enabled;
					break;
				case CommandId.Cluster:
					m_chart.View3D.Cluster = !m_chart.View3D.Cluster;
					break;
				case CommandId.Zoom:
					m_chart.Zoom = !m_chart.Zoom;
					break;

					// View menu
				case CommandId.DataGrid:
					m_chart.DataGrid.Visible = !m_chart.DataGrid.Visible;
					break;

				case CommandId.ToolBar:
					m_chart.ToolBar.Visible = !m_chart.ToolBar.Visible;
					break;

				case CommandId.MenuBar:
					m_chart.MenuBar.Visible = !m_chart.MenuBar.Visible;
					break;

				case CommandId.LegendBox:
					m_chart.LegendBox.Visible = ! m_chart.LegendBox.Visible;
					break;

				case CommandId.PointLabels:
					m_chart.AllSeries.PointLabels.Visible = !m_chart.AllSeries.PointLabels.Visible;
					break;

				case CommandId.Gallery:
					if( ce.nNotify == 0 )
						m_chart.SetSeriesGallery( -1, cmdId2 );
					break;

					// Color
				case CommandId.Color:
					if( ce.nNotify == 0 )
						m_chart.BackColor = m_ambient.GetPaletteColor( cmdId2 );
					break;

					// Predefined galleries
				case CommandId.Line:
					m_chart.SetSeriesGallery( -1, FirstGalleryCommand + cmdId2 );
					break;
				case CommandId.StackedNo:
					m_chart.AllSeries.Stacked = (Stacked)cmdId2;
					break;
				case CommandId.AxesNone:
					m_chart.AxesStyle = (AxesStyle)cmdId2;
					break;
				case CommandId.FillModeSolid:
					m_chart.AllSeries.FillMode = (FillMode)cmdId2;
					break;

					// Personalized menu
				case CommandId.LoadPersonalized:
					m_chart.Personalize.Load();
					break;

				case CommandId.SavePersonalized:
					m_chart.Personalize.Save();
					// Saving personalization leaves the chart unchanged, so bRet is cleared and no
					// changed-by-user event is raised.
					bRet = false;
					break;
 
				case CommandId.RestoreDefaults:
					m_chart.Personalize.RestoreDefault();
					break;

				case CommandId.Antialiasing:
					m_chart.Antialiasing = !m_chart.Antialiasing;
					break;

					// Palette
				case CommandId.PaletteSelector:
				{
					string[] paletteNames = ( (IContainerX)m_chart ).PaletteNames;
					// One command serves three purposes: notify 0 applies the chosen palette by
					// index, MeasureItem reports a grid of one row with a column per palette, and
					// GetItemCount writes the palette count back into nID2.
					switch( ce.nNotify )
					{
						case 0:
							m_chart.Palette = paletteNames[cmdId2];
							break;
						case CommandEventNotify.MeasureItem:
							ce.size = new Size( paletteNames.Length, 1 );
							break;
						case CommandEventNotify.GetItemCount:
							ce.nID2 = paletteNames.Length;
							break;
					}
				}
					break;

				// Each press turns the Y angle by 15 degrees, and Shift reverses the direction; no
				// wrapping is applied here.
				case CommandId.RotateY:
					angle = m_chart.View3D.AngleY;
					if( ShiftPressed )
						angle -= RotationStep;
					else
						angle += RotationStep;
					m_chart.View3D.AngleY = angle;
					break;
				// Stepping X upward jumps from 90 straight to 270, and stepping downward jumps
				// from 270 to 90, so the range between them is skipped: 75, 90, 270, 285.
				case CommandId.RotateX:
					angle = m_chart.View3D.AngleX;
					if( ShiftPressed )
					{
						if( angle == 270 )
							angle = 90;
						else
							angle -= RotationStep;
					}
					else
					{
						if( angle == 90 )
							angle = 270;
						else
							angle += RotationStep;
					}
					m_chart.View3D.AngleX = angle;
					break;
				case CommandId.View3D:
					m_chart.View3D.Rotated = !m_chart.View3D.Rotated;
					break;

					// Axis Menu
				case CommandId.AxisGrid:
				case CommandId.AxisInterlaced:
				case CommandId.AxisVisible:
				case CommandId.AxisShowLabels:
				case CommandId.AxisVertical:
				case CommandId.Axis2Levels:
					( (IUIObject)m_chart.AxisY ).OnCommandEvent( o, ce, ref bRet );
					break;
				case CommandId.AxisXGrid:
				case CommandId.AxisXInterlaced:
				case CommandId.AxisXVisible:
				case CommandId.AxisXShowLabels:
				case CommandId.AxisXVertical:
				case CommandId.AxisX2Levels:
					// Rewrites the X-axis id to the matching Y-axis id so the axis handles one set
					// of ids; for example, AxisXVisible becomes AxisVisible. This needs both
					// groups in the same order, and the changed nID stays on the event arguments.
					ce.nID = (int)cmdId - (int)CommandId.AxisXGrid + (int)CommandId.AxisGrid;
					( (IUIObject)m_chart.AxisX ).OnCommandEvent( o, ce, ref bRet );
					break;

				case CommandId.Zoom100:
					m_chart.Zoom = false;
					break;
				case CommandId.Zoom150:
					m_chart.ZoomToPercentage( 150 );
					break;
				case CommandId.Zoom200:
					m_chart.ZoomToPercentage( 200 );
					break;
				case CommandId.Zoom400:
					m_chart.ZoomToPercentage( 400 );
					break;
				// Sub-index 0 undoes compaction; any other sub-index selects a day count from
				// m_compactLevelsDays, so it must stay within 1 to 5.
				case CommandId.CompactNone:
					if( cmdId2 == 0 )
						m_chart.Data.UndoCompact();
					else
						m_chart.Data.Compact( m_compactLevelsDays[cmdId2] );
					break;
				default:
					// Ids not matched here or in HandleMenuCommand are ignored.
					HandleMenuCommand( ce, ref bRet );
					break;
			}
		}

		/// <summary>
		/// Only the palette selector is measured, at 90 by 20 logical units scaled to screen
		/// pixels; other items keep their default sizes.
		/// </summary>
		internal void OnMeasureItem( object o, MeasureItemCmdEventArgs me )
		{
			CommandId cmdId = (CommandId)me.Index;
			if( cmdId != CommandId.PaletteSelector )
				return;
			me.ItemWidth = ScaleInfoBase.LogicalToScreen( 90 );
			me.ItemHeight = ScaleInfoBase.LogicalToScreen( 20 );
		}

		private void AttachDrawItem( ICommandCollection cmds )
		{
			cmds.DrawItem += new DrawItemCmdEventHandler( this.OnDrawItem );
		}

		private bool ShiftPressed
		{
			get
			{
				return ( Control.ModifierKeys & Keys.Shift ) != 0;
			}
		}

		/// <summary>
		/// File, print, export and dialog commands clear bRet because they do not change the chart.
		/// Security and invalid-printer exceptions are turned into messages instead of being
		/// thrown.
		/// </summary>
		private void HandleMenuCommand( CommandsEventArgs ce, ref bool bRet )
		{
			CommandId cmdId = (CommandId)ce.nID;

			switch( cmdId )
			{
					// File menu
				case CommandId.FirstPredefined:
					// The first predefined id is the import command.
					ImportFile();
					break;

				case CommandId.ExportFile:
					bRet = false;
					ExportFile();
					break;

				case CommandId.Print:
					bRet = false;
					try
					{
						m_chart.Printer.Print();
					}
					catch( System.Security.SecurityException e )
					{
						ShowPermissionError( e );
					}
					catch( System.Drawing.Printing.InvalidPrinterException e )
					{
						m_chart.ShowMessage( e.Message, null );
					}
					break;

				case CommandId.PrintDialog:
					bRet = false;
					try 
					{
						m_chart.Printer.PrintDialog();
					}
					catch( System.Security.SecurityException e )
					{
						ShowPermissionError( e );
					}
					break;

				case CommandId.PageSetup:
					try 
					{
						m_chart.Printer.PageSetup();
					}
					catch( System.Drawing.Printing.InvalidPrinterException e )
					{
						m_chart.ShowMessage( e.Message, null );
					}
					break;

				case CommandId.Rotate:
				case CommandId.Options:
					bRet = false;
					m_ambient.ShowPropertiesDialog( null, 0 );
					break;

				case CommandId.EditTitle:
					bRet = false;
					if( m_chart.Titles.Count == 0 )
						m_chart.Titles.Add( new TitleDockable() );
					m_chart.Titles[0].BeginEdit();
					break;

				case CommandId.ExportBitmap:
					bRet = false;
					try
					{
						m_chart.Export( FileFormat.Bitmap );
					}
					catch( System.Security.SecurityException e )
					{
						ShowPermissionError( e );
					}
					break;

				case CommandId.ExportMetafile:
					bRet = false;
					try 
					{
						// When metafile export raises a security exception, a bitmap export is
						// tried instead, and only a second failure shows the permission message.
						m_chart.Export( FileFormat.Metafile );
					}
					catch( System.Security.SecurityException )
					{
						try
						{
							m_chart.Export( FileFormat.Bitmap );
						}
						catch( System.Security.SecurityException e )
						{
							ShowPermissionError( e );
						}
					}
					break;

				case CommandId.ExportData:
					bRet = false;
					try
					{
						m_chart.Export( FileFormat.Text );
					}
					catch( System.Security.SecurityException e )
					{
						ShowPermissionError( e );
					}
					break;

					// Edit menu
				case CommandId.Font:
					// ChooseFont receives bRet by reference and can clear it, so a cancelled
					// dialog raises no changed event.
					m_chart.Font = ChartUtilities.ChooseFont( m_chart.Font, ref bRet );
					break;

				case CommandId.AxesOptionsDialog:
					// Opens the properties dialog on page 2; a false result clears bRet.
					if( !m_chart.ShowPropertiesDialog( null, 2 ) )
						bRet = false;
					break;

				case CommandId.PrintPreview:
					bRet = false;
					try 
					{
						m_chart.Printer.PrintPreview();
					}
					catch( System.Drawing.Printing.InvalidPrinterException e )
					{
						m_chart.ShowMessage( e.Message, null );
					}
					break;
			}
		}

		/// <summary>
		/// Shows the localized no-permission text in place of the exception's details.
		/// </summary>
		internal void ShowPermissionError( Exception e )
		{
			m_chart.ShowMessage( m_ambient.GetStringFromTable( "NoPermission" ), null );
		}

		/// <summary>
		/// Owner-draws the four color commands and the palette selector; every other item is left
		/// to default drawing.
		/// </summary>
		internal void OnDrawItem( object o, DrawItemCmdEventArgs de )
		{
			CommandId cmdId = (CommandId)de.Index;

			switch( cmdId )
			{
				case CommandId.Color:
				case CommandId.TextColor:
				case CommandId.ColorSelector:
				case CommandId.ColorCombo:
					DrawColorItem( de, cmdId );
					break;
				case CommandId.PaletteSelector:
					DrawPaletteItem( de );
					break;
			}
		}

		/// <summary>
		/// Draws a color swatch that is square unless it is the combo, inset by 3 logical units. A
		/// disabled item gets a transparent fill and the ControlDark border. In the combo's edit
		/// area, Color and TextColor show the selected object's current value, and other commands
		/// with a negative sub-index show the ARGB value in de.Param. Otherwise the palette entry
		/// at the sub-index is used, with 0 for negative sub-indexes.
		/// </summary>
		internal void DrawColorItem( DrawItemCmdEventArgs de, CommandId cmdId )
		{
			Rectangle rect	= de.Bounds;
			int subIndex	= de.SubIndex;
			Pen pen;

			Color clr = m_ambient.GetPaletteColor( subIndex < 0 ? 0 : subIndex );
			IUIObject uiObject = m_chart.DrawWindow.GetSelectedObject();

			if( cmdId != CommandId.ColorCombo )
				rect.Width = rect.Height;

			int inflate = -ScaleInfoBase.LogicalToScreen( 3 );
			rect.Inflate( inflate, inflate );

			if( ( de.State & DrawItemCmdState.Disabled ) != 0 )
				clr = System.Drawing.Color.Transparent;
			else if( ( de.State & DrawItemCmdState.ComboBoxEdit ) != 0 )
			{
				if ( cmdId == CommandId.Color )
					clr =  (Color)uiObject.GetValue( UIValue.Color );
				else if ( cmdId == CommandId.TextColor )
					clr =  (Color)uiObject.GetValue( UIValue.TextColor );
				else if( subIndex < 0 )
					clr = Color.FromArgb( de.Param );
			}

			// The system pen is shared, so only the pen created here is disposed, under the same
			// disabled test further down.
			if( ( de.State & DrawItemCmdState.Disabled ) != 0 )
				pen = SystemPens.ControlDark;
			else
				pen = new Pen( SystemColors.InactiveBorder );

			Brush brush = new SolidBrush( clr );
			de.Graphics.FillRectangle( brush, rect );
			de.Graphics.DrawRectangle( pen, rect );
			if( ( de.State & DrawItemCmdState.Disabled ) == 0 ) 
				pen.Dispose();
			brush.Dispose();
		}

		/// <summary>
		/// The combo's edit area is not drawn; list entries show a sample of the palette at
		/// SubIndex, highlighted when selected.
		/// </summary>
		internal void DrawPaletteItem( DrawItemCmdEventArgs de )
		{
			if( ( de.State & DrawItemCmdState.ComboBoxEdit ) != 0 )
				return;

			string txt = ( (IContainerX)m_chart ).PaletteNames[de.SubIndex];
			ChartUtilities.DrawPaletteSample( de.Graphics, de.Bounds, txt, (de.State & DrawItemCmdState.Selected) != 0 );
		}

		/// <summary>
		/// FilterIndex is 1-based, so filter entry 1 maps to the default FileFormat, 2 to Text and
		/// 3 to Xml, and the ImportFilter string must have no more entries than that. Read errors
		/// are shown with the ErrRead text, and the stream is closed in every case.
		/// </summary>
		internal void ImportFile( )
		{
			Stream stm;
			FileFormat fileFormat;
			OpenFileDialog ofg;

			ofg = new OpenFileDialog( );
			ofg.Filter = m_ambient.GetStringFromTable( "ImportFilter" );
			if( ofg.ShowDialog() == DialogResult.OK )
			{
				FileFormat[] defaultFormats = {default( FileFormat ), FileFormat.Text, FileFormat.Xml};
				fileFormat = defaultFormats[ofg.FilterIndex - 1];
				stm = ofg.OpenFile();
				try {
					m_chart.Import( fileFormat, stm );
				} 
				catch( Exception e ) 
				{ 
					m_chart.ShowMessage( m_ambient.GetStringFromTable( "ErrRead" ), e.Message );
				}
				finally 
				{ 
					stm.Close(); 
				}
			}
		}

		/// <summary>
		/// Works the same way as import with five formats: entry 4 maps to Bitmap and 5 to
		/// Metafile, and write errors use the ErrWrite text.
		/// </summary>
		internal void ExportFile( )
		{
			Stream stm;
			FileFormat fileFormat;
			SaveFileDialog sfg;

			sfg = new SaveFileDialog( );
			sfg.Filter = m_ambient.GetStringFromTable( "ExportFilter" );
			if( sfg.ShowDialog() == DialogResult.OK )
			{
				FileFormat[] defaultFormats = {default( FileFormat ), FileFormat.Text, FileFormat.Xml, FileFormat.Bitmap, FileFormat.Metafile};
				fileFormat = defaultFormats[sfg.FilterIndex - 1];
				stm = sfg.OpenFile();
				try 
				{ 
					m_chart.Export( fileFormat, stm ); 
				} 
				catch( Exception e ) 
				{ 
					m_chart.ShowMessage( m_ambient.GetStringFromTable( "ErrWrite" ), e.Message );
				} 
				finally 
				{ 
					stm.Close(); 
				}
			}
		}
	}
}
