using System;
using System.Runtime.InteropServices;

/// <summary>
/// Reads operating system version information.
/// </summary>
internal class OsVersionInfo
{
	#region Interop

	[DllImport("kernel32.dll", EntryPoint = "GetVersionEx")]
	private static extern short GetVersionEx(ref OsVersionData OSVersionInfo);

	/// <summary>
	/// Contains operating system version information: major and minor version numbers,
	/// a build number, a platform identifier and the service pack name.
	/// </summary>
	[StructLayout(LayoutKind.Sequential)]
	private struct OsVersionData
	{
		public int OsVersionInfoSize;
		public int MajorVersion;
		public int MinorVersion;
		public int BuildNumber;
		public int PlatformId;
		[MarshalAs(UnmanagedType.ByValTStr, SizeConst=128)]
		public string ServicePackName;
	}

	#endregion

	/// <summary>
	/// Gets a string representation of the platform identifier, version, major and minor
	/// revisions, and service pack information.
	/// </summary>
	public static string GetOsDescription()
	{
		return string.Format(@"{0} {1}.{2} ({3})",
			Environment.OSVersion.Platform,
			Environment.OSVersion.Version.Major,
			Environment.OSVersion.Version.Minor,
			GetServicePackName());
	}

	/// <summary>
	/// Gets the service pack information of the operating system platform. If the operating
	/// system does not have service pack information, a fixed notice is returned.
	/// </summary>
	public static string GetServicePackName()
	{
		OsVersionData osVersionInfo = new OsVersionData();
		// GetVersionEx reads the size field to learn which structure layout it was given, so it
		// must be set before the call.
		osVersionInfo.OsVersionInfoSize = Marshal.SizeOf(typeof(OsVersionData));

		// The return value is ignored; on failure the structure keeps its initial values.
		GetVersionEx(ref osVersionInfo);
		
		// Only an empty string selects the notice; a null name is returned as null.
		return osVersionInfo.ServicePackName == string.Empty
			? "No Service Pack Installed"
			: osVersionInfo.ServicePackName;	
	}
}
