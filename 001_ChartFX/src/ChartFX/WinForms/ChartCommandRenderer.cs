using System.Collections;
using System.Globalization;
using System.Resources;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Builds the chart's command collection from the command resources and keeps its toolbars and
	/// gallery commands in step with it.
	/// </summary>
	internal static class ChartCommandRenderer
	{
		// Width in pixels of one image of the command image strip.
		const int ImageWidth = 16;

		// The default items of the chart's toolbar, -1 for a separator.
		static readonly int[] defaultToolBar =
		{
			(int)CommandId.Gallery, (int)CommandId.Color, (int)CommandId.PaletteSelector, -1,
			(int)CommandId.Show3D, (int)CommandId.Rotate, (int)CommandId.Zoom, -1,
			(int)CommandId.LegendBox, (int)CommandId.DataGrid, -1,
			(int)CommandId.Print, (int)CommandId.Options,
		};

		// The command resources of one culture, read once and shared by the charts until an
		// extension comes in.
		static ResourceSet commandResources;
		static CultureInfo commandCulture;

		/// <summary>
		/// Loads the chart's command collection from the command resources. rebuildItems gives the
		/// toolbars their default items again, refreshBars hands them the collection.
		/// </summary>
		internal static void LoadCommands(Chart chart, bool rebuildItems, bool refreshBars)
		{
			ICommandCollection commands = chart.Commands;
			CultureInfo culture = chart.CultureResource;
			if (commandResources == null || !culture.Equals(commandCulture))
			{
				commandResources = chart.GetResourceSet("Commands", null);
				commandCulture = culture;
			}
			commands.Init(commandResources, ImageWidth, (int)CommandId.FirstPredefined, -1, (int)ChartCommandHandler.FirstCustomCommand, chart);

			if (rebuildItems && chart.ToolBar != null)
				((IToolBar)chart.ToolBar).Init(GetItems(commands, defaultToolBar));

			if (refreshBars)
			{
				ApplyCommands(chart.Commands, chart.ToolBar, false, false);
				ApplyCommands(chart.Commands, chart.MenuBar, true, false);
			}
		}

		/// <summary>
		/// Drops the shared command resources, so the next collection reads them again.
		/// </summary>
		internal static void ResetCommandResources()
		{
			commandResources = null;
		}

		/// <summary>
		/// Gives each gallery of a gallery type a command of its own under the Gallery command. The
		/// command ids are reserved in the collection, and the gallery numbers are those ids.
		/// </summary>
		internal static void AddGalleryCommands(Chart chart, IGalleryType galleryType)
		{
			if (!chart.ShouldSerializeCommands())
				return;
			int index;
			if (chart.Extensions.FindGalleryType(chart.Extensions.FindGalleryIndex(galleryType, out index), out index) == galleryType)
				return;

			CommandCollection commands = chart.Commands;
			ICommandCollection icommands = commands;
			int count = (int)galleryType.GetAttr(0, GalleryAttribute.NumTypes, 0, null);
			int first = icommands.ReserveCommands(count);
			Command gallery = GetCommand(icommands, (int)CommandId.Gallery);
			for (int i = 0; i < count; i++)
			{
				int id = first + i;
				chart.Extensions.RegisterGallery(id, galleryType, i);
				Command command = new Command(id);
				command.Text = galleryType.GetType().Name;
				command.Style = CommandStyles.Group;
				commands.Add(command);
				if (gallery != null)
					gallery.SubCommands.Insert(gallery.SubCommands.Count, id);
			}
		}

		/// <summary>
		/// Removes the command of gallery number n, and its place under the Gallery command.
		/// </summary>
		internal static void RemoveGalleryCommand(Chart chart, int n)
		{
			if (!chart.ShouldSerializeCommands())
				return;
			ICommandCollection commands = chart.Commands;
			Command gallery = GetCommand(commands, (int)CommandId.Gallery);
			if (gallery != null)
			{
				int i = gallery.SubCommands.IndexOf(n);
				if (i != -1)
					gallery.SubCommands.RemoveAt(i);
			}
			commands.Remove(n);
		}

		/// <summary>
		/// Hands a toolbar the command collection and gives it the default items if it has none.
		/// The menu bar shows the command texts; only for an interactive image do the commands
		/// leave their hit regions in the image.
		/// </summary>
		internal static void ApplyCommands(CommandCollection commands, ToolBar toolBar, bool menuBar, bool interactiveImage)
		{
			if (toolBar == null || commands == null)
				return;
			IToolBar bar = toolBar;
			bar.Commands = commands;
			((ICommandCollection)commands).Interactive = interactiveImage;
			if (menuBar)
				toolBar.ShowImages = false;
			else if (!bar.HasItems)
				bar.Init(GetItems(commands, defaultToolBar));
			toolBar.Repaint();
		}

		/// <summary>
		/// The command of a predefined gallery: the galleries follow one another from the Line
		/// command in the order of Gallery.
		/// </summary>
		internal static Command FindGalleryCommand(ICommandCollection commands, Gallery gallery)
		{
			int index = commands.GetCommandIndexFromID((int)CommandId.Line);
			if (index == -1 || gallery == Gallery.None)
				return null;
			return commands.GetCommandFromIndex(index + (int)gallery - (int)Gallery.Lines);
		}

		internal static bool IsBarVisible(IDockableBar bar)
		{
			return bar != null && bar.Visible;
		}

		internal static bool IsDockableBarVisible(IDockableBar bar)
		{
			return IsBarVisible(bar);
		}

		static Command GetCommand(ICommandCollection commands, int id)
		{
			int index = commands.GetCommandIndexFromID(id);
			return index == -1 ? null : commands.GetCommandFromIndex(index);
		}

		/// <summary>
		/// The command indexes of the ids, leaving out the commands the collection does not have.
		/// </summary>
		static int[] GetItems(ICommandCollection commands, int[] ids)
		{
			ArrayList items = new ArrayList(ids.Length);
			foreach (int id in ids)
			{
				int index = (id == -1) ? -1 : commands.GetCommandIndexFromID(id);
				if (index != -1 || id == -1)
					items.Add(index);
			}
			return (int[])items.ToArray(typeof(int));
		}
	}
}
