using System;
using System.IO;
using ChartFX.WinForms.Gauge;
using ChartFX.WinForms.Gauge.HitDetection;
using ChartFX.WinForms.Internal;

/// <summary>
/// Persists the styles of gauge elements by name, and gives the tool tips elements show.
/// </summary>
internal static class StyleSerializer
{
	/// <summary>
	/// Saving writes the style's name under "Style" unless it is the default's; loading reads it
	/// back into a style of the default's type, or gives the default when none was written. The
	/// result is the style the element keeps.
	/// </summary>
	public static object Serialize(bool bSaving, IPersistBase pers, ResourceStyle value, ResourceStyle defaultValue)
	{
		if (bSaving)
		{
			string name = value != null ? value.Name : defaultValue.Name;
			if (name != defaultValue.Name)
			{
				pers.Serialize("Style", ref name);
			}
			return value;
		}
		string read = null;
		pers.Serialize("Style", ref read);
		if (read == null || read == defaultValue.Name)
		{
			return defaultValue;
		}
		return Activator.CreateInstance(defaultValue.GetType(), new object[] { read });
	}

	/// <summary>
	/// The file named after the given name in the gauge's folder of the user's application data,
	/// e.g. "trace.log". When the folder does not exist it is made if asked; otherwise there is no
	/// file and the result is null.
	/// </summary>
	public static FileInfo GetProfilePath(string name, bool create)
	{
		string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ChartFX.WinForms.Gauge");
		if (!Directory.Exists(folder))
		{
			if (!create)
			{
				return null;
			}
			Directory.CreateDirectory(folder);
		}
		return new FileInfo(Path.Combine(folder, name + ".log"));
	}

	/// <summary>The tool tip an element shows: the one set for it.</summary>
	public static string ComputeDisplayedToolTip(IHitTestTarget target)
	{
		return target.ToolTip;
	}
}
